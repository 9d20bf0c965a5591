' Covers three jobs on the CTR form: restarting the scope display when zoom is toggled during a
' scope scan, writing name, baud, transmit power and power-mode settings to a Bluetooth serial
' module, and opening, configuring and driving a keyer over the radio link. The Bluetooth save
' path opens SerialPort and sends a fixed sequence of text commands chosen by cboBTType, pausing
' and purging after each one. It then resets the unit and closes the port. The keyer path starts
' at chkKeyOnLine, which opens the serial or TCP link, runs ConfigWinKey, and only then enables
' the keyer menus. The pause, clear, tune, speed, typed-text and on-screen keyboard handlers then
' send byte messages through TxMsg or characters through Tx2Keyer. inpPanel is turned on only when
' txtBlueName gets focus or by the keyboard menu choice, and most other handlers here turn it off.
Option Explicit On 

Imports SerialNET

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Acts only when a scan is running and the scope scan type is selected; otherwise nothing
    ''' changes. It clears every stored point in arScope, shows freq in both text boxes, and then
    ''' parses it into lgScopeCenterFreq. Because freq is ByRef, if UnformatFreq rewrites it, the
    ''' caller's variable sees that change too.
    ''' </summary>
    Public Sub ResetScope(ByRef freq As String)

        If inScanning <> 0 And cboScanType.SelectedIndex = inScanScope Then
            For i As Integer = 0 To arScope.Count - 1
                arScope.Item(i) = 0
            Next
            txtFreqScroll.Text = freq
            txtFreqScroll.Visible = True
            txtFreq.Text = freq
            ' The text boxes already hold the formatted form. After this call freq must be a plain
            ' integer string, because Convert.ToInt64 throws FormatException on anything else.
            UnformatFreq(freq)
            lgScopeCenterFreq = Convert.ToInt64(freq)
            inScopeCntr = 120
        End If

    End Sub

    ''' <summary>
    ''' The button text doubles as the zoom state: "*" (light blue) and "z" (red), and each click
    ''' flips it. The current center frequency is then reformatted and passed to ResetScope, so the
    ''' scope restarts at the same center with cleared data. Outside a scope scan, only the button
    ''' changes.
    ''' </summary>
    Private Sub btnZoom_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnZoom.Click

        If btnZoom.Text = "*" Then
            btnZoom.BackColor = Color.Red
            btnZoom.Text = "z"
        Else
            btnZoom.Text = "*"
            btnZoom.BackColor = Color.LightBlue
        End If
        Dim freq As String = Convert.ToString(lgScopeCenterFreq)
        FormatFreq(freq)
        ResetScope(freq)

    End Sub

    ''' <summary>
    ''' Opening the panel puts every field in its "no change" state: an empty name and index 0 in
    ''' each combo. That is exactly the combination btnBlueSave treats as nothing to save.
    ''' </summary>
    Private Sub mnuBluetooth_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBluetooth.Click

        txtBlueName.Text = ""
        cboBlueBaud.SelectedIndex = 0
        cboBlueTxPwr.SelectedIndex = 0
        cboBluePower.SelectedIndex = 0
        inpPanel.Enabled = False

        With pnlBluetooth
            .Top = 1
            .Left = 25
            .Visible = True
            .BringToFront()
        End With

    End Sub

    Private Sub btnBlueSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBlueSave.Click

        Dim strName As String, msgRet As MsgBoxResult, baud As String = "", strText As String = ""
        inpPanel.Enabled = False
        With pnlBluetooth
            .Visible = False
            .SendToBack()
        End With
        ' With all four fields at their defaults no command would be sent, so the method stops
        ' before the port is ever opened.
        If Trim(txtBlueName.Text) = "" And cboBlueBaud.SelectedIndex = 0 And cboBlueTxPwr.SelectedIndex = 0 And cboBluePower.SelectedIndex = 0 Then
            MsgBox("Nothing to change", MsgBoxStyle.OkOnly, "No change")
            Exit Sub
        End If
        msgRet = MsgBox("The selected properties will be saved to flash memory on the BlueSMiRF board and will be used at power-up." & vbCr & vbCr & "It will take about 6 seconds to complete this process." & vbCr & vbCr & _
            "NOTE: This command only works on BlueSMiRF devices.", MsgBoxStyle.OkCancel, "Save to Flash Memory")
        If msgRet = MsgBoxResult.Cancel Then
            Exit Sub
        End If

        With SerialPort
            ' Setting Enabled opens the port. If that throws, the user is told and the method ends
            ' before the progress panel is shown.
            Try
                .Enabled = True
            Catch ex As Exception

                MessageBox.Show("Unable to open " & "COM" & .ComPort & ":" & vbCr & vbCr & "If this is a Bluetooth port, make sure the port is enabled.")
                Exit Sub

            End Try
            ' Enabled can be False without an exception. In that case the whole command block is
            ' skipped and only the panel hide at the end runs.
            If .Enabled = True Then

                Try

                    lblBlueProgress.Text = "Opening Bluetooth port..."

                    With pnlBlueProgress
                        .Top = txtFreq.Top
                        .Left = txtFreq.Left
                        .Visible = True
                        .BringToFront()
                    End With

                    ' Only indices 1 and 2 send commands. Any other index sends nothing but still
                    ' falls through to the summary message below.
                    Select Case cboBTType.SelectedIndex
                        Case 1      ''BlueSMiRF
                            ' Every command in this branch is followed by Purge of both buffers
                            ' and a 300 ms wait. Replies from the unit are therefore discarded
                            ' rather than read, and the sequence depends on timing alone to keep
                            ' the unit in step.
                            .Write("+++" & vbCr)
                            .Purge(True, True)
                            DelayTime(300)

                            ''''''''''''''''''''
                            ''    NAME
                            ''''''''''''''''''''
                            strName = Trim(txtBlueName.Text)
                            If strName.Length > 0 Then
                                lblBlueProgress.Text = "Saving unit name = " & strName
                                .Write("ATSN," & strName & vbCr)       ''unit name
                                .Purge(True, True)
                                DelayTime(300)
                            End If

                            ''''''''''''''''''''
                            ''  TX POWER
                            ''''''''''''''''''''
                            Select Case cboBlueTxPwr.SelectedIndex
                                Case 1
                                    strText = ",15,+"
                                Case 2
                                    strText = ",12,+"
                                Case 3
                                    strText = ",4,+"
                                Case 4
                                    strText = ",0,+"
                            End Select
                            ' Index 0 leaves strText empty, so no Tx power command is sent.
                            If Trim(strText) <> "" Then
                                lblBlueProgress.Text = "Saving Tx Pwr..."
                                .Write("ATSPF," & strText & vbCr)     ''tx power
                                .Purge(True, True)
                                DelayTime(300)
                            End If

                            ''''''''''''''''''''
                            ''   BAUD RATE
                            ''''''''''''''''''''

                            Select Case cboBlueBaud.SelectedIndex
                                ' Indices 1 to 6 each map to a fixed code string placed in the
                                ' ATSW20 command. Index 0, or no selection, gives an empty code
                                ' and the command is skipped.
                                Case 1
                                    baud = "157"
                                Case 2
                                    baud = "79"
                                Case 3
                                    baud = "39"
                                Case 4
                                    baud = "20"
                                Case 5
                                    baud = "10"
                                Case 6
                                    baud = "5"
                                Case Else   ''default
                                    baud = ""
                            End Select
                            If baud <> "" Then
                                lblBlueProgress.Text = "Saving Baud Rate =" & cboBlueBaud.Text
                                .Write("ATSW20," & baud & ",0,1,1" & vbCr)
                                .Purge(True, True)
                                DelayTime(300)
                            End If

                            ''''''''''''''''''''
                            ''   POWER MODE  ''
                            ''''''''''''''''''''
                            .Write("ATSW24,2,0,0,0" & vbCr)
                            .Purge(True, True)
                            DelayTime(300)
                            ' The ATSW24 line above is sent whenever this branch runs, even with
                            ' cboBluePower at 0. Only the ATSW21 current setting depends on index
                            ' 1 or 2, and index 0 still gets the purge and wait below.
                            If cboBluePower.SelectedIndex = 1 Then
                                .Write("ATSW21,1024,512,1024,512" & vbCr)   ''normal current in AC mode
                            ElseIf cboBluePower.SelectedIndex = 2 Then
                                .Write("ATSW21,4096,18,4096,18" & vbCr)     ''low power mode for battery operation
                            End If
                            .Purge(True, True)
                            DelayTime(300)
                            ''''''''''''''''''''
                            '' RESET AND WRITE TO FLASH
                            ''''''''''''''''''''
                            .Write("ATURST" & vbCr)
                            .Purge(True, True)
                            DelayTime(300)
                            ' The port is closed right after the reset command. The unit is not
                            ' contacted again, and the loop below only waits and updates the
                            ' label.
                            .Enabled = False

                            strText = "Writing to flash."
                            ' There are five one-second waits, each adding a dot. The label goes
                            ' from "Writing to flash." to "Writing to flash......" by the fifth
                            ' pass.
                            For i As Integer = 1 To 5
                                DelayTime(1000)
                                strText &= "."
                                lblBlueProgress.Text = strText
                            Next
                            ' strText held the Tx power fragment and then the progress text.
                            ' Clearing it here makes the summary below start empty.
                            strText = ""

                        ' This module type uses a different command set: "$$$" with no line end, a
                        ' fixed ST,255, then the name and the baud code. Tx power and power-mode
                        ' choices are not sent in this branch.
                        Case 2      ''SLS
                            With SerialPort

                                .Write("$$$")
                                .Purge(True, True)
                                DelayTime(300)

                                ' The codes here differ from the first branch's table for the same
                                ' combo index.
                                Select Case cboBlueBaud.SelectedIndex
                                    Case 1
                                        baud = "38"
                                    Case 2
                                        baud = "19"
                                    Case 3
                                        baud = "96"
                                    Case 4
                                        baud = "48"
                                    Case 5
                                        baud = "24"
                                    Case 6
                                        baud = "12"
                                    Case Else   ''default
                                        baud = ""
                                End Select
                                .Write("ST,255" & vbCr)
                                .Purge(True, True)
                                DelayTime(300)

                                strName = Trim(txtBlueName.Text)
                                If strName.Length > 0 Then
                                    lblBlueProgress.Text = "Saving unit name = " & strName
                                    .Write("SN," & strName & vbCr)       ''unit name
                                    .Purge(True, True)
                                    DelayTime(300)
                                End If

                                If baud <> "" Then
                                    lblBlueProgress.Text = "Saving Baud Rate =" & cboBlueBaud.Text
                                    .Write("SU," & baud & vbCr)     ''baud rate
                                    .Purge(True, True)
                                    DelayTime(600)
                                    ' The menu text and its checked item are updated so the
                                    ' program's own baud setting matches what the unit was just
                                    ' told.
                                    mnuBaud.Text = "Baud=" & cboBlueBaud.Text
                                    ' Convert.ToInt32 throws if the combo text is not a plain
                                    ' number. The Catch below then closes the port and reports the
                                    ' failure instead of the summary.
                                    Dim baudRate As Int32 = Convert.ToInt32(cboBlueBaud.Text)
                                    SetMnuBaudCheck(baudRate)
                                End If

                                ''   reset the unit
                                .Write("R,1" & vbCr)
                                ' After "R,1" the port is closed with no purge or wait.
                                .Enabled = False

                            End With
                    End Select

                    ' The summary is built only from the field selections, regardless of which
                    ' branch ran or what the unit answered. For example, a new name plus baud
                    ' index 2 gives two paragraphs.
                    If Trim(txtBlueName.Text) <> "" Then
                        strText = "- The name change may not show up in the PPC's Bluetooth list " & _
                            "until after the next connect/disconnect cycle." & vbCr & vbCr
                    End If
                    If cboBlueBaud.SelectedIndex > 0 Then
                        strText &= "- The unit will operate at " & Convert.ToString(cboBlueBaud.SelectedItem) & " baud when used with non-CTR programs." & vbCr & vbCr
                    End If
                    If cboBlueTxPwr.SelectedIndex > 0 Then
                        strText &= "- The unit's power has been set to " & Convert.ToString(cboBlueTxPwr.SelectedItem) & "." & vbCr & vbCr
                    End If
                    If cboBluePower.SelectedIndex = 1 Then
                        strText &= "- The unit will operate at normal current drain for AC operation (approx 48 mA idle)."
                    ElseIf cboBluePower.SelectedIndex = 2 Then
                        strText &= "- The unit will operate at low current drain for battery operation (approx 2 mA idle)."
                    End If
                    MessageBox.Show(strText, "Property Update Complete")

                Catch
                    ' Any exception from a Write, a Purge or the baud conversion lands here. The
                    ' port is closed, but commands already sent remain in effect on the unit.
                    .Enabled = False
                    MessageBox.Show("Unable to save the properties. The unit may be partly changed.", "Property Update Failed")
                End Try

            End If

            ' Runs after both success and the Catch, since both stay inside the outer With. The
            ' earlier Exit Subs skip this, but the panel had not been shown at that point.
            With pnlBlueProgress
                .Visible = False
                .SendToBack()
            End With

        End With

    End Sub

    ''' <summary>
    ''' Locks every editing control and the save button. The field values are left as they are.
    ''' </summary>
    Private Sub optBlueAir_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        inpPanel.Enabled = False
        txtBlueName.Enabled = False
        cboBlueBaud.Enabled = False
        cboBlueTxPwr.Enabled = False
        cboBluePower.Enabled = False
        btnBlueSave.Enabled = False

    End Sub

    ''' <summary>
    ''' Unlocks the same controls that optBlueAir_CheckedChanged locks, again without touching their
    ''' values.
    ''' </summary>
    Private Sub optBlue_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)

        inpPanel.Enabled = False
        txtBlueName.Enabled = True
        cboBlueBaud.Enabled = True
        cboBlueTxPwr.Enabled = True
        cboBluePower.Enabled = True
        btnBlueSave.Enabled = True

    End Sub

    ''' <summary>
    ''' Hides both panels without sending anything. The field values are reset only when the menu
    ''' opens the panel again.
    ''' </summary>
    Private Sub btnBluetoothExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBluetoothExit.Click

        inpPanel.Enabled = False
        With pnlBluetooth
            .Visible = False
            .SendToBack()
        End With
        With pnlBlueProgress
            .Visible = False
            .SendToBack()
        End With

    End Sub

    
    ''' <summary>
    ''' Only the free-text name box turns inpPanel on. The combo handlers below switch it off again.
    ''' </summary>
    Private Sub txtBlueName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBlueName.GotFocus

        inpPanel.Enabled = True

    End Sub

    Private Sub cboBlueBaud_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBlueBaud.SelectedIndexChanged

        inpPanel.Enabled = False

    End Sub

    Private Sub cboBlueTxPwr_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBlueTxPwr.SelectedIndexChanged
        inpPanel.Enabled = False
    End Sub

    Private Sub cboBluePower_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBluePower.SelectedIndexChanged
        inpPanel.Enabled = False
    End Sub

    ''' <summary>
    ''' Checked turns the keyer on and unchecked turns it off. boCloseKeyer starts True, so an
    ''' uncheck goes straight to the close block.
    ''' </summary>
    Private Sub chkKeyOnLine_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkKeyOnLine.CheckedChanged

        ' Setting chkKeyOnLine.Checked inside this handler raises CheckedChanged again. This
        ' static flag makes that nested call do nothing, so the outer call finishes the open or
        ' close itself.
        Static boInKeyOnLine As Boolean
        ' Static across calls, so the CW-mode question is asked at most once per run of the
        ' program, whatever the answer.
        Static boKeyModeMsg As Boolean

        If boInKeyOnLine Then
        Else
            boInKeyOnLine = True
            Dim boCloseKeyer As Boolean = True

            If chkKeyOnLine.Checked Then
                boCloseKeyer = False
                ' InStr returns 0 when "CW" is absent from the upper-cased mode text. For example,
                ' "USB" triggers the question and "CW-R" does not.
                If boKeyModeMsg = False And InStr(UCase(cboMode.Text), "CW") = 0 Then
                    boKeyModeMsg = True
                    Dim msgRet As MsgBoxResult = MsgBox("The radio may not be in CW mode. " & vbCr & vbCr & "Do you want to correct " & _
                    "this before continuing?" & vbCr & vbCr & "(You will only get this message once.)", MsgBoxStyle.YesNo, "CW Mode")
                    ' Yes unchecks the box (the nested event is ignored) and leaves without
                    ' opening anything. boInKeyOnLine must be cleared here because Exit Sub skips
                    ' the reset at the end.
                    If msgRet = MsgBoxResult.Yes Then
                        chkKeyOnLine.Checked = False            'close CTR's keyer interface
                        boInKeyOnLine = False
                        Exit Sub
                    End If
                End If
                ' Radio control is switched off first. Setting Checked runs that control's own
                ' handler.
                If chkOnLine.Checked Then
                    txtKeyTx.Text = "Turning off radio control..."
                    chkOnLine.Checked = False
                End If
                DelayTime(300)
                txtKeyTx.Text = "Opening keyer control..."
                ' boComMode selects the link: False opens the serial port and True opens the TCP
                ' connection.
                If boComMode = False Then
                    OpenComPort()
                Else
                    RadioTCPIPConn(True)
                End If
                ' The open is judged by its result. If neither the serial port nor the socket
                ' timer is enabled, the box is unchecked and the close path below runs.
                If SerialPort.Enabled = False And tmrSocRadio.Enabled = False Then
                    chkKeyOnLine.Checked = False            'close CTR's keyer interface
                    txtKeyTx.Text = "Port failed to open"
                    boCloseKeyer = True
                Else
                    ' Configuration runs only once the link is up. The settings and file-send
                    ' menus are enabled after it, and mnuCom is disabled while the keyer holds the
                    ' link.
                    ConfigWinKey()
                    txtKeyTx.Text = ""
                    picVibroplex.Visible = False
                    ' The on-screen keyboard picture and inpPanel are alternatives; exactly one is
                    ' active, depending on mnuKeyUsePPCKeybd.
                    picKeyboard.Visible = Not mnuKeyUsePPCKeybd.Checked
                    inpPanel.Enabled = mnuKeyUsePPCKeybd.Checked

                    mnuKeySettings.Enabled = True
                    mnuKeyTxFile.Enabled = True
                    mnuCom.Enabled = False
                    cboKeyWPM.Focus()
                End If
            End If

            ' Reached both on a normal uncheck and on a failed open. It closes whichever link
            ' boComMode selects and restores the keyer-off UI.
            If boCloseKeyer Then
                If boComMode = False Then
                    CloseComPort()
                Else
                    RadioTCPIPConn(False)
                End If
                inpPanel.Enabled = False
                picKeyboard.Visible = False
                picVibroplex.Visible = True
                mnuKeySettings.Enabled = False
                mnuKeyTxFile.Enabled = False
                mnuCom.Enabled = True
            End If

            boInKeyOnLine = False
        End If

    End Sub

    ''' <summary>
    ''' Sends a fixed setup sequence framed by host open (0,3) and host close (0,2), with 50 ms
    ''' between messages. boKeyOpen is False throughout and becomes True only at the end, so any
    ''' check of it sees the keyer as ready only after the full sequence.
    ''' </summary>
    Private Sub ConfigWinKey()

        Dim keyMsg(1) As Byte           'literal message
        Dim optVals(3) As Byte          'option message

        optVals(0) = 5                      'mode
        optVals(1) = 5                      'Output port 1 closure, sidetone on
        optVals(2) = 45                     'Pot setting
        optVals(3) = 255                    'Pot range - max range

        boKeyOpen = False
        inExpectedRx = 0

        ' Both triggers are cleared and inExpectedRx zeroed before any keyer traffic is sent.
        SerialPort.StartTrigger = ""
        stEndTrigger = ""

        keyMsg(0) = 0
        keyMsg(1) = 3                               'host open
        TxMsg(keyMsg)
        DelayTime(50)
        txtKeyTx.Text = "Setting keyer mode..."
        SetKeyMode()                                'global setting
        DelayTime(50)
        txtKeyTx.Text = "Setting keyer output..."
        SetKeyOutput()                              'global setting
        DelayTime(50)
        txtKeyTx.Text = "Setting keyer sidetone..."
        SetKeySideTone()                            'global setting
        DelayTime(50)
        txtKeyTx.Text = "Setting keyer WPM..."
        keyMsg(0) = 2
        ' cboKeyWPM.Text must parse to 0 to 255, or Convert throws. Nothing here catches it, so
        ' boKeyOpen stays False.
        keyMsg(1) = Convert.ToByte(Convert.ToInt32(cboKeyWPM.Text))    'set to the default wpm speed setting globally - 
        TxMsg(keyMsg)                                                  'that will be kept even is keyer is closed.
        DelayTime(50)
        SetKeyFarnsSp()                                     'Farns speed setting globally
        DelayTime(50)

        ' The four option bytes go as a single message after the individual settings.
        TxMsg(optVals)                              'options
        DelayTime(50)
        keyMsg(0) = 0
        keyMsg(1) = 2                               'host close

        TxMsg(keyMsg)

        boKeyOpen = True                               'keyer is open and ready to use

    End Sub

    ''' <summary>
    ''' The button text is the state: "Pause" means running and "PAUSE" means paused. A click while
    ''' running sends 6,1 and switches to the red look. Otherwise it sends 6,0, restores the green
    ''' look and passes Chr(2) to Tx2Keyer.
    ''' </summary>
    Private Sub btnKeyPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyPause.Click
        Dim msg(1) As Byte
        msg(0) = 6
        msg(1) = 0
        With btnKeyPause
            If .Text = "Pause" Then
                msg(1) = 1
                TxMsg(msg)
                .Text = "PAUSE"
                .BackColor = Color.Red
                .ForeColor = Color.White
            Else
                TxMsg(msg)
                .Text = "Pause"
                .BackColor = Color.LightGreen
                .ForeColor = Color.Black
                Tx2Keyer(Chr(2))
            End If
        End With
    End Sub

    ''' <summary>
    ''' Sends the one-byte clear message, then Chr(1) through Tx2Keyer.
    ''' </summary>
    Private Sub btnKeyClear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyClear.Click
        Dim msg(0) As Byte
        msg(0) = 10                                         'clear buffer
        TxMsg(msg)
        Tx2Keyer(Chr(1))
        With btnKeyPause
            .Text = "Pause"                                 'set to default pause settings to prevent
            .BackColor = Color.LightGreen                   'the TX from still paused afer a clear.
            .ForeColor = Color.Black
        End With
    End Sub

    ''' <summary>
    ''' Sends 11,1 when the button reads "Tune" and 11,0 otherwise. The text is not changed here, so
    ''' which message goes out depends on whatever else sets btnKeyTune.Text.
    ''' </summary>
    Private Sub btnKeyTune_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnKeyTune.Click

        Dim msg(1) As Byte
        msg(0) = 11
        msg(1) = 0

        If btnKeyTune.Text = "Tune" Then
            msg(1) = 1
            TxMsg(msg)
        Else
            TxMsg(msg)
        End If

    End Sub

    ''' <summary>
    ''' Sends 2 followed by the speed. Chr followed by Convert.ToByte yields the same number for 0
    ''' to 255, so "25" becomes bytes 2,25. The index is then copied to cboKeyFarnsSpd, which needs
    ''' at least as many items or the assignment throws.
    ''' </summary>
    Private Sub cboKeyWPM_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboKeyWPM.SelectedIndexChanged

        Dim msg(1) As Byte
        msg(0) = 2
        msg(1) = 0
        msg(1) = Convert.ToByte(Chr(Convert.ToInt32(cboKeyWPM.Text)))
        TxMsg(msg)                                  'change wpm speed
        cboKeyFarnsSpd.SelectedIndex = cboKeyWPM.SelectedIndex

    End Sub

    ''' <summary>
    ''' Mid is 1-based, so Mid(text, SelectionStart, 1) is the character just left of the caret: for
    ''' "CQ" with the caret at 2 it is "Q". The last character is then removed from the box and the
    ''' upper-cased character is sent. When the caret is at the end, these are the same character.
    ''' </summary>
    Private Sub txtKeyTx_KeyUp(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtKeyTx.KeyUp

        ''Key by key is a real time interface.  This routine is used to catch the last character
        ''that did not get caught in the textchanged event.
        If txtKeyTx.SelectionStart > 0 Then
            Dim tx As String = UCase(Mid(txtKeyTx.Text, txtKeyTx.SelectionStart, 1))
            txtKeyTx.Text = Mid$(txtKeyTx.Text, 1, txtKeyTx.TextLength - 1)
            Tx2Keyer(tx)
        End If

    End Sub

    ''' <summary>
    ''' Maps a click on the keyboard image to a key through pixel thresholds. e.Y picks one of five
    ''' rows (below 18, 35, 52, 69, or the rest). In each row the first "Case Is &lt;" that matches
    ''' wins, so each threshold is a key's right edge. For example, a click at (40,25) falls in the
    ''' second row with 40 &lt; 45, giving "W" with the highlight at left 27, top 18.
    ''' </summary>
    Private Sub picKeyboard_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picKeyboard.MouseUp
        Dim key As String = ""
        Dim inKeyLeft As Int32
        Dim inKeyTop As Int32
        Dim horiz As Int32
        Dim vert As Int32

        '****************
        'Verical offets must match the inverted vertical locations.
        '***************
        vert = e.Y
        If vert < 18 Then
            inKeyTop = 1
            horiz = e.X
            Select Case horiz
                Case Is < 17
                    key = "1"
                    inKeyLeft = -2
                Case Is < 35
                    key = "2"
                    inKeyLeft = 17
                Case Is < 52
                    key = "3"
                    inKeyLeft = 34
                Case Is < 69
                    key = "4"
                    inKeyLeft = 51
                Case Is < 86
                    key = "5"
                    inKeyLeft = 68
                Case Is < 104
                    key = "6"
                    inKeyLeft = 86
                Case Is < 121
                    key = "7"
                    inKeyLeft = 103
                Case Is < 138
                    key = "8"
                    inKeyLeft = 120
                Case Is < 155
                    key = "9"
                    inKeyLeft = 137
                Case Is < 173
                    key = "0"
                    inKeyLeft = 155
                Case Is < 192
                    key = "/"
                    inKeyLeft = 174
                Case Is < 212
                    key = "="
                    inKeyLeft = 194
                Case Else
                    ' The area past the last threshold sends the backspace control character.
                    key = Chr(8)
                    inKeyLeft = 215
            End Select
        ElseIf vert < 35 Then
            inKeyTop = 18
            horiz = e.X
            Select Case horiz
                Case Is < 25
                    key = "Q"
                    inKeyLeft = 7
                Case Is < 45
                    key = "W"
                    inKeyLeft = 27
                Case Is < 64
                    key = "E"
                    inKeyLeft = 46
                Case Is < 84
                    key = "R"
                    inKeyLeft = 66
                Case Is < 102
                    key = "T"
                    inKeyLeft = 86
                Case Is < 121
                    key = "Y"
                    inKeyLeft = 103
                Case Is < 139
                    key = "U"
                    inKeyLeft = 121
                Case Is < 155
                    key = "I"
                    inKeyLeft = 139
                Case Is < 174
                    key = "O"
                    inKeyLeft = 156
                Case Is < 193
                    key = "P"
                    inKeyLeft = 175
                Case Is < 210
                    key = "-"
                    inKeyLeft = 192
                Case Else
                    ' The rightmost areas of this row and the next both send "=" and share one
                    ' highlight at 217,28, acting as one tall key.
                    key = "="
                    inKeyLeft = 217
                    inKeyTop = 28
            End Select
        ElseIf vert < 52 Then
            inKeyTop = 35
            horiz = e.X
            Select Case horiz
                Case Is < 10
                    key = " "
                    inKeyLeft = -3
                Case Is < 30
                    key = "A"
                    inKeyLeft = 12
                Case Is < 48
                    key = "S"
                    inKeyLeft = 30
                Case Is < 67
                    key = "D"
                    inKeyLeft = 49
                Case Is < 86
                    key = "F"
                    inKeyLeft = 68
                Case Is < 106
                    key = "G"
                    inKeyLeft = 88
                Case Is < 126
                    key = "H"
                    inKeyLeft = 108
                Case Is < 142
                    key = "J"
                    inKeyLeft = 126
                Case Is < 160
                    key = "K"
                    inKeyLeft = 142
                Case Is < 179
                    key = "L"
                    inKeyLeft = 161
                Case Is < 199
                    key = "?"
                    inKeyLeft = 181
                Case Else
                    key = "="
                    inKeyLeft = 217
                    inKeyTop = 28
            End Select
        ElseIf vert < 69 Then
            inKeyTop = 53
            horiz = e.X
            Select Case horiz
                Case Is < 24
                    key = " "
                    ' Areas marked shift send a space character here, not a case change.
                    inKeyLeft = 0      'shift
                Case Is < 36
                    key = "Z"
                    inKeyLeft = 18
                Case Is < 54
                    key = "X"
                    inKeyLeft = 36
                Case Is < 74
                    key = "C"
                    inKeyLeft = 56
                Case Is < 92
                    key = "V"
                    inKeyLeft = 74
                Case Is < 111
                    key = "B"
                    inKeyLeft = 93
                Case Is < 131
                    key = "N"
                    inKeyLeft = 112
                Case Is < 154
                    key = "M"
                    inKeyLeft = 134
                Case Is < 175
                    key = ","
                    inKeyLeft = 156
                Case Is < 199
                    key = "."
                    inKeyLeft = 178
                Case Else
                    key = " "
                    inKeyLeft = 209     'shift
                    inKeyTop = 61
            End Select
        Else
            inKeyTop = 72
            horiz = e.X
            Select Case horiz
                Case Is < 24
                    ' The first two bottom-row areas both send "@" and differ only in where the
                    ' highlight appears.
                    key = "@"
                    inKeyLeft = 6
                Case Is < 30
                    key = "@"
                    inKeyLeft = 10
                Case Is < 50
                    ' Sends a three-character string starting with the escape character, passed
                    ' whole to Tx2Keyer.
                    key = Chr(27) & "A" & "S"
                    inKeyLeft = 30
                Case Is < 79
                    key = "<"
                    inKeyLeft = 55
                Case Is < 99
                    key = "K"
                    inKeyLeft = 81
                Case Is < 128
                    key = ">"
                    inKeyLeft = 104
                Case Is < 159
                    key = ":"
                    inKeyLeft = 133
                Case Is < 199
                    key = Chr(27) & "H" & "H"
                    inKeyLeft = 171
                Case Else
                    key = " "
                    inKeyLeft = 209 'shift
                    inKeyTop = 61
            End Select
        End If

        ' inKeyLeft and inKeyTop place the highlight image over the pressed key. inKeyTop is
        ' relative to the top of the keyboard image.
        With picKeyPress
            ' The highlight is shown, painted through DoEvents and Refresh, then hidden again
            ' before the key is sent. The flash lasts only as long as these UI calls take.
            .Left = inKeyLeft
            .Top = inKeyTop + picKeyboard.Top
            .Visible = True
            Application.DoEvents()
            .BringToFront()
        End With
        picKeyboard.Refresh()
        Application.DoEvents()
        With picKeyPress
            .SendToBack()
            .Visible = False
        End With
        picKeyboard.Refresh()

        If key <> "" Then
            Tx2Keyer(key)
        End If

    End Sub

End Class
