' Routes a value typed on the on-screen keypad to the field, setting or radio action that the
' keypad was opened for, then closes the keypad. Closing the form is refused while on-line.
' Otherwise changed list and log files are offered for saving, settings are saved, and the serial
' port, socket and form are released. A wait loop pumps window messages until boTimeout turns
' True, then restarts polling. Menu handlers pick the COM port and baud rate, and both reset
' hardware PTT; the COM port choice undoes the host-address mode set from the keypad.
Option Strict Off
Option Explicit On

Imports System.ComponentModel
Imports System.Threading
Imports System.IO
Imports SerialNET

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ' Return data from keypad (assumes keypad has no more than 10 digits plus one decimal)
    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' newParam starts as the raw keypad text, and several branches reformat it in place with
        ' FormatFreq before using it. bloc and eloc are reused for a parsed number in some
        ' branches and for colon positions in the time branch.
        Dim newParam As String
        Dim syst As SYSTEMTIME
        syst = New SYSTEMTIME
        Dim bloc, eloc As Integer

        newParam = txtFreqInput.Text
        ' txtKeyPadReturnType names the target, compared without regard to case through UCase. A
        ' value matching no Case skips straight to closing the keypad with nothing changed.
        Select Case UCase(txtKeyPadReturnType.Text) 'Text tells what keypad triggered this update

            Case "TXTFREQ" 'User enter new frequency to be passed to transceiver
                ' A new frequency is formatted, shown and passed on in order: band spread off,
                ' band selection, transceiver frequency, leave beacon scanning, then scope reset.
                Call FormatFreq(newParam)
                txtFreqScroll.Text = newParam
                txtFreqScroll.Visible = True
                chkBandSpread.Checked = False
                Call SelectBand(newParam) 'Will change band if it is not the same
                Call TxFreq(newParam)
                ' Scan mode is turned off only when the scan button reads "BECN"; any other scan
                ' state is left running.
                If btnCtrlScan.Text = "BECN" Then Call SetScanMode(False)
                Call ResetScope(newParam)

            Case "LISTRXFREQ" 'User enter new list rx frequency 
                Call FormatFreq(newParam)
                txtListRxFreq.Text = newParam

            Case "LISTOFFSET" 'User enter offset frequency
                txtListOffset.Text = newParam

            Case "TXOFFSET" 'User selected a TX Offset
                txtTxOffset.Text = newParam
                Call TxOffset(False)

            Case "LOGEDITFREQ"          ' User edit log freq
                Call FormatFreq(newParam)
                txtLogEditFreq.Text = Trim(newParam)

            Case "LOGEDITPWR"          ' User edit log power
                ' An empty entry clears the power field rather than leaving a bare " w" suffix.
                If newParam <> "" Then
                    txtLogEditPwr.Text = newParam & " w"
                Else
                    txtLogEditPwr.Text = ""
                End If

            Case "LOGEDITRSTS"          ' User edit log RSTS
                txtLogEditRSTS.Text = newParam

            Case "LOGEDITRSTR"          ' User edit log RSTR
                txtLogEditRSTR.Text = newParam

            Case "TXTSCANSTART"         ' User edit scan range starting frequency 
                Call FormatFreq(newParam)
                txtScanStart.Text = newParam
            Case "TXTSCANEND"           ' User edit scan range ending frequency 
                Call FormatFreq(newParam)
                txtScanEnd.Text = newParam
            Case "HOSTADRS"
                ' Both host branches rewrite both menu labels so each always shows the current
                ' address and port pair. They also set boComMode True and enable the hardware PTT
                ' and port menus. SetMnuComCheck reverses all of this when a COM port is chosen.
                stHostAdrs = newParam
                mnuComPort.Text = "Host Adrs=" & stHostAdrs
                mnuBaud.Text = "Host Port=" & stHostPort
                boComMode = True
                mnuHardwarePTT.Enabled = True
                mnuBaud.Enabled = True

            Case "HOSTPORT"
                stHostPort = newParam
                mnuComPort.Text = "Host Adrs=" & stHostAdrs
                mnuBaud.Text = "Host Port=" & stHostPort
                boComMode = True
                mnuHardwarePTT.Enabled = True
                mnuBaud.Enabled = True
            Case "MNUSCANSPEED"         ' User changed scan speed
                ' Val reads the leading number, so non-numeric text gives 0 and is rejected.
                ' Storing into an Integer rounds a fraction, e.g. "250.6" becomes 251. Accepted
                ' range is 100 to 32000 inclusive.
                bloc = Val(newParam)
                If bloc > 99 And bloc < 32001 Then
                    mnuScanSpeed.Text = "Scan Speed=" & CStr(bloc) & " mS"
                    inScanSpeed = bloc
                    If inScanning Then 'Change active scan speed
                        ' The poll timer runs at half the scan speed, e.g. 500 ms scan gives 250
                        ' ms polls, and the timeout timer matches it. When not scanning, only
                        ' inScanSpeed and the label change.
                        tmrPoll.Interval = bloc \ 2     ' Set poll speed
                        tmrTimeout.Interval = tmrPoll.Interval
                    End If
                Else
                    MsgBox("You must enter a scan speed between 100 and 32000 milliseconds." & vbCr & vbCr & "NOTE: Scan speeds below 400 mS may not work on all radios.", , "Invalid Scan Speed")
                End If

            Case "MNUSCANPAUSE"         ' User changed scan Pause
                bloc = Val(newParam)
                If bloc > 99 And bloc < 32001 Then
                    inScanPause = bloc
                    mnuScanPause.Text = "Scan Pause=" & CStr(bloc) & " mS"
                Else
                    MsgBox("You must enter pause value between 100 and 32000 milliseconds.", , "Scan Pause")
                End If

            Case "MNUPOLLSPEED"         ' User changed poll speed
                bloc = Val(newParam)
                If bloc > 99 And bloc < 32001 Then
                    mnuPollSpeed.Text = "Poll Speed=" & CStr(bloc) & " mS"
                    inPollSpeed = bloc
                    ' Unlike scan speed, poll speed is applied to the timers at once whether or
                    ' not scanning, e.g. 1000 ms gives a 500 ms timer interval.
                    tmrPoll.Interval = bloc \ 2     ' Set poll speed
                    tmrTimeout.Interval = tmrPoll.Interval
                Else
                    MsgBox("You must enter a poll speed between 100 and 32000 milliseconds." & vbCr & vbCr & "NOTE: Poll speeds below 400 mS may not work on all radios.", , "Invalid Poll Speed")
                End If

            Case "SETTIME"
                Try
                    ' Accepts "H:MM" or "H:MM:SS". bloc is the first colon and eloc the last, and
                    ' the hour is everything before the first colon. The date fields keep what
                    ' GetSystemTime returned.
                    bloc = InStr(newParam, ":")     ' look for a colon
                    eloc = InStrRev(newParam, ":")  ' make sure colons match
                    GetSystemTime(syst)
                    If bloc > 1 Then 'found one or more match
                        syst.wHour = Convert.ToUInt16(Mid(newParam, 1, bloc - 1))
                        ' Minutes need exactly two characters after the first colon. With one
                        ' colon, that colon must be two from the end; with two colons, they must
                        ' be three apart. For example, "13:05:09" gives bloc 3 and eloc 6, so the
                        ' hour is 13, the minute 5 and the second 9.
                        If (eloc = bloc + 3) Or ((bloc = eloc) And (bloc + 2 = newParam.Length)) Then
                            syst.wMinute = Convert.ToUInt16(Mid(newParam, bloc + 1, 2))
                        Else : GoTo bail
                        End If
                        ' Seconds are read only when the second colon has exactly two characters
                        ' after it; otherwise they are zero. For example, "13:05:9" sets 13:05:00.
                        If (bloc <> eloc) And (eloc + 2 = newParam.Length) Then
                            syst.wSecond = Convert.ToUInt16(Mid(newParam, eloc + 1, 2))
                        Else : syst.wSecond = Convert.ToUInt16(0)
                        End If
                        ' A conversion error or a zero return from SetSystemTime jumps to bail and
                        ' shows the error.
                        If SetSystemTime(syst) = 0 Then GoTo bail
                    Else : GoTo bail
                    End If

                Catch
                    GoTo bail
                End Try
                ' On success, Exit Select skips the bail message, which is reached only by GoTo.
                Exit Select
bail:
                MsgBox("Unable to set the time to " & newParam, , "Time Error")

            Case "PTTTIMEOUT"
                bloc = Val(newParam)
                If bloc > 9 And bloc <= 300 Then
                    ' 10 to 300 seconds is stored as milliseconds, e.g. 60 becomes 60000.
                    inPTTTimeoutMax = bloc * 1000    ' Set timer
                    mnuPTTTimeout.Text = "Timeout=" & CStr(bloc) & "s"
                Else
                    MsgBox("You must enter a PTT timeout between 10 and 300 seconds.", , "PTT Timeout")
                End If

            Case "LOGEDITSTX"          ' User edit log STX
                txtLogEditSTX.Text = newParam

            Case "LOGEDITSRX"          ' User edit log SRX
                txtLogEditSRX.Text = newParam

            Case "MNUSMTRTHRESHOLD"         ' User changed S Meter Threshold
                ' An empty entry leaves the threshold unchanged but still saves the ini file. An
                ' out-of-range value shows the help text and leaves the Select before the save.
                If newParam <> "" Then
                    bloc = Val(newParam)
                    If bloc < 1 Or bloc > 15 Then
                        MsgBox("Scanning will pause, hold, or stop when S-Meter equals or exeeds this value." & vbCr & vbCr & _
                            "Enter one of the following:" & vbCr & "   1-9= S#" & vbCr & "    10= S9+10" & vbCr & "    11= S9+20" & vbCr & _
                            "    12= S9+30" & vbCr & "    13= S9+40" & vbCr & "    14= S9+50" & vbCr & "    15= S9+60", , "Invalid S-Meter Threshold")
                        Exit Select
                    End If
                    inSMtrThreshold = bloc
                    mnuSMtrSet.Text = "S-Mtr>=" & CStr(inSMtrThreshold)
                    ' Only the S-meter stop actions (inScanType 4 pause, 5 hold, 6 stop) show the
                    ' threshold in the scan menu and note; other actions update just the threshold
                    ' menu item.
                    Select Case inScanType
                        Case 4
                            mnuSMtr.Text = "Pause on S-Mtr>=" & CStr(inSMtrThreshold)
                            SetScanNote(mnuSMtr.Text)
                        Case 5
                            mnuSMtr.Text = "Hold on S-Mtr>=" & CStr(inSMtrThreshold)
                            SetScanNote(mnuSMtr.Text)
                        Case 6
                            mnuSMtr.Text = "Stop on S-Mtr>=" & CStr(inSMtrThreshold)
                            SetScanNote(mnuSMtr.Text)
                    End Select
                End If
                Call SaveIniFile()

            ' Keys are "N-1" or "N-2" for button N from 1 to 12.
            Case "1-1", "2-1", "3-1", "4-1", "5-1", "6-1", "7-1", "8-1", "9-1", "10-1", "11-1", "12-1", _
                "1-2", "2-2", "3-2", "4-2", "5-2", "6-2", "7-2", "8-2", "9-2", "10-2", "11-2", "12-2"
                'User defining button bar button
                Call FormatFreq(newParam)

                ' Only "-1" keys also tune the radio as a TXTFREQ entry does, while "-2" keys only
                ' store. No "-2" key contains "-1", e.g. "11-2".
                If InStr(txtKeyPadReturnType.Text, "-1") > 0 Then
                    ' Update current freq display
                    txtFreqScroll.Text = newParam
                    txtFreqScroll.Visible = True
                    chkBandSpread.Checked = False
                    Call SelectBand(newParam) 'Will change band if it is not the same
                    Call TxFreq(newParam)
                    If btnCtrlScan.Text = "BECN" Then Call SetScanMode(False)
                End If

                ' The slot index is the digits before the hyphen minus one, so "7-2" writes slot
                ' 6. The frequency and the mode current at entry are stored.
                btnBarFreq(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = newParam

                btnBarMode(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = cboMode.Text

                ' The offset and tone are stored only while the tone type combo is visible. The
                ' tone comes from cboTone when an entry past index 0 is selected, or from cboDCS
                ' when it is not blank. Otherwise turnOffTone stores " " and type 0, and when the
                ' combo is hidden the old offset is left in place.
                If cboToneType.Visible = True Then 'VHF Modes
                    btnBarTxOffset(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = txtTxOffset.Text
                    If cboTone.Visible = True Then ' If tone type is defined
                        If cboTone.SelectedIndex > 0 Then
                            btnBarTone(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = cboTone.Text
                            btnBarToneType(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = cboToneType.SelectedIndex
                        Else
' This label sits inside the Else block and is also jumped to from the two other fall-back
' branches.
turnOffTone:                btnBarTone(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = " "
                            btnBarToneType(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = 0
                        End If
                    ElseIf cboDCS.Visible = True Then
                        If Trim(cboDCS.Text) <> "" Then
                            btnBarTone(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = cboDCS.Text
                            btnBarToneType(Convert.ToInt32(Mid(txtKeyPadReturnType.Text, 1, InStr(txtKeyPadReturnType.Text, "-") - 1)) - 1) = cboToneType.SelectedIndex
                        Else : GoTo turnOffTone
                        End If
                    End If
                Else : GoTo turnOffTone
                End If

                Call ResetScope(newParam)
        End Select
        ' Invalid entries, Exit Select and the time error all end here too, so the keypad and
        ' input panel are always disabled afterwards.
        Call DisableKeyPad()
        inpPanel.Enabled = False

    End Sub

    ' Removes Decimal point from Freq string
    Private Sub UnformatFreq(ByRef freq As String)
        'do numeric entries
        Dim unfreq As String
        Dim stChr As String
        Dim i As Integer
        ' Only the characters 0 to 9 are kept, dropping the decimal point and anything else, e.g.
        ' "14.070.00" becomes "1407000". If there are no digits, unfreq is never assigned and freq
        ' becomes Nothing.
        For i = 1 To freq.Length
            stChr = Mid(freq, i, 1)
            If stChr = "0" OrElse stChr = "1" OrElse stChr = "2" OrElse stChr = "3" OrElse stChr = "4" OrElse stChr = "5" OrElse _
                stChr = "6" OrElse stChr = "7" OrElse stChr = "8" OrElse stChr = "9" Then
                unfreq = unfreq & Mid(freq, i, 1)
            End If
        Next i
        freq = unfreq

    End Sub

    ' Wait for response from transceiver
    Public Sub Wait4Rx()

        ' Waits only when cboBand.ValueMember is empty and a reply is expected. Polling is stopped
        ' for the wait, and DoEvents lets timer ticks and other events run, since only code
        ' outside this loop can set boTimeout. The timeout timer is re-enabled if it stops before
        ' boTimeout is set.
        If (cboBand.ValueMember = "") And (inExpectedRx > 0) Then
            tmrPoll.Enabled = False
            boTimeout = False
            tmrTimeout.Enabled = True
            Do
                Application.DoEvents()
                If (tmrTimeout.Enabled = False) And (boTimeout = False) Then tmrTimeout.Enabled = True
            Loop Until boTimeout = True
        End If
        ' Polling is restarted whether or not a wait happened.
        Call EnableTmrPoll()
    End Sub

    Private Sub frmMain_Closing(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Either on-line check box blocks exiting; the user must go off-line first.
        If chkOnLine.Checked Or chkKeyOnLine.Checked Then
            MsgBox("You must go off-line before you can exit the program.", , "Comm On-Line")
            e.Cancel = True
        Else
            ' CloseProgram sets e.Cancel through its ByRef parameter when the user cancels a save
            ' prompt, which keeps the form open.
            Call CloseProgram(e.Cancel)

            If Not e.Cancel Then Application.Exit()
        End If
    End Sub
    ''' <summary>
    ''' Asks to save changed files, then saves settings before releasing the serial port, socket and
    ''' form. Cancel at a save prompt sets fail and leaves the program running.
    ''' </summary>
    Private Sub CloseProgram(ByRef fail As Boolean)

        ' The prompts come first, so Cancel leaves the ports open and the settings unsaved.
        Call ChkFilesModified(fail)
        If fail Then Exit Sub
        Call SaveIniFile()

        ' Each release has its own empty Try, so a failure in one still lets the later ones run.
        Try 'close ports
            SerialPort.Dispose()
        Catch
        End Try

        Try
            socDX.Close()
        Catch
        End Try

        Try
            Me.Dispose()
        Catch
        End Try


    End Sub

    ' Ask if changed files should be saved
    Private Sub ChkFilesModified(ByRef fail As Boolean)
        Dim result As MsgBoxResult
        ' fail is cleared first, so it is True only after a Cancel.
        fail = False

        If boListModified Then
            ' With no file name yet, the call sign plus " List" is used, and it stays in
            ' stListFileName for later saves.
            If stListFileName = "" Then stListFileName = txtCall.Text & " List"

            result = MsgBox(stListFileName & " has been modified. Do you want to save it?", MsgBoxStyle.YesNoCancel, "Save List File")

            If result = MsgBoxResult.Cancel Then
                fail = True
                ' Cancel at the list prompt returns at once, so the log prompt is not shown.
                Exit Sub
            ElseIf result = MsgBoxResult.Yes Then
                Call SaveListFile()
            End If
        End If

        If boLogModified Then
            If stLogFileName = "" Then stLogFileName = txtCall.Text & " Log"

            result = MsgBox(stLogFileName & " has been modified. Do you want to save it?", MsgBoxStyle.YesNoCancel, "Save Log File")

            If result = MsgBoxResult.Cancel Then
                ' Cancel at the log prompt also sets fail, even if the list file was already
                ' saved.
                fail = True
            ElseIf result = MsgBoxResult.Yes Then
                Call SaveLogFile()
            End If
        End If

    End Sub

    ' Update COM port selection menu
    Private Sub mnuCom1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCom1.Click
        ' Each of the eight COM items passes its own number to SetMnuComCheck.
        Call SetMnuComCheck(1)
    End Sub
    Private Sub mnuCom2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCom2.Click
        Call SetMnuComCheck(2)
    End Sub
    Private Sub mnuCom3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCom3.Click
        Call SetMnuComCheck(3)
    End Sub
    Private Sub mnuCom4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCom4.Click
        Call SetMnuComCheck(4)
    End Sub
    Private Sub mnuCom5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCom5.Click
        Call SetMnuComCheck(5)
    End Sub
    Private Sub mnuCom6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCom6.Click
        Call SetMnuComCheck(6)
    End Sub
    Private Sub mnuCom7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCom7.Click
        Call SetMnuComCheck(7)
    End Sub
    Private Sub mnuCom8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCom8.Click
        Call SetMnuComCheck(8)
    End Sub

    ''' <summary>
    ''' Choosing a COM port leaves network mode (boComMode False) and restores the COM label in
    ''' place of the host address. Hardware PTT is unchecked and disabled, and the baud menu is
    ''' disabled when cboBTType index 2 is selected.
    ''' </summary>
    Public Sub SetMnuComCheck(ByVal newSel As Integer)

        With SerialPort
            .ComPort = newSel
        End With
        mnuComPort.Text = "Com Properties (COM" & CStr(newSel) & ")"
        ' The label shows the baud rate the port already has; this call does not change it.
        mnuBaud.Text = "Baud=" & CStr(SerialPort.BaudRate)

        With mnuHardwarePTT
            .Checked = False
            .Enabled = False
        End With
        If cboBTType.SelectedIndex = 2 Then
            mnuBaud.Enabled = False
        Else
            mnuBaud.Enabled = True
        End If
        boComMode = False
    End Sub


    ' Update Com port baud rate
    Private Sub mnu38400_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu38400.Click
        Call SetMnuBaudCheck(38400)
    End Sub
    Private Sub mnu19200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu19200.Click
        Call SetMnuBaudCheck(19200)
    End Sub
    Private Sub mnu9600_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu9600.Click
        Call SetMnuBaudCheck(9600)
    End Sub
    Private Sub mnu4800_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu4800.Click
        Call SetMnuBaudCheck(4800)
    End Sub
    Private Sub mnu1200_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnu1200.Click
        Call SetMnuBaudCheck(1200)
    End Sub

    Private Sub SetMnuBaudCheck(ByVal baudRate As Integer)

        ' All five checks are cleared first, so at most one ends up checked.
        mnu38400.Checked = False
        mnu19200.Checked = False
        mnu9600.Checked = False
        mnu4800.Checked = False
        mnu1200.Checked = False

        With SerialPort
            ' Only the five listed rates change the port speed and are checked; any other value
            ' changes only the menu label.
            Select Case baudRate
                Case 38400
                    .BaudRate = 38400
                    mnu38400.Checked = True
                Case 19200
                    .BaudRate = 19200
                    mnu19200.Checked = True
                Case 9600
                    .BaudRate = 9600
                    mnu9600.Checked = True
                Case 4800
                    .BaudRate = 4800
                    mnu4800.Checked = True
                Case 1200
                    .BaudRate = 1200
                    mnu1200.Checked = True
            End Select
            mnuBaud.Text = "Baud = " & CStr(baudRate)

            ' As with a COM port change, a baud change unchecks and disables hardware PTT.
            With mnuHardwarePTT
                .Checked = False
                .Enabled = False
            End With

        End With
    End Sub
End Class
