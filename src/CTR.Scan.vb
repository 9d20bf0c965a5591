' Event handlers for a radio-control form that tie the tab pages, the frequency list grid and
' scanning together. Changing tabs enables only the options menu of the selected page and, on the
' Key page, picks which keying panel is shown. AddFreq2List appends a row to freqList, either
' blank or filled from the current receiver controls. ToggleScanMode and SetScanMode stop polling,
' start or stop one scan variant (DX cluster, beacon, scope, range or other), then restart the
' poll timer with a new interval. They share inScanning, boSetScanModeBusy and stScanNote, and the
' menu handlers store the stop-on-signal choice in inScanType and save it with SaveIniFile.
#Region "Imports"
Imports System
Imports System.Data
Imports System.Xml.XPath
Imports System.Xml.Serialization
Imports System.Data.SqlTypes
Imports System.Math
Imports System.Net.Sockets
Imports System.Runtime.InteropServices
#End Region

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Every tab change first disables all five option menus and hides chkKeyOnLine, then enables
    ''' only the menu of the selected page. Menus that are not in use get blank or space-only text
    ''' rather than being hidden. Settings are saved only once cboRadio holds items.
    ''' </summary>
    Private Sub tabCtrl_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tabCtrl.SelectedIndexChanged
        mnuScanOptions.Enabled = False
        mnuListOptions.Enabled = False
        mnuLogOptions.Enabled = False
        mnuDXOptions.Enabled = False
        mnuKeyOptions.Enabled = False
        chkKeyOnLine.Visible = False
        Select Case tabCtrl.SelectedIndex
            Case 0 'Control
                mnuScanOptions.Text = "      Scan-Options"
                mnuScanOptions.Enabled = True
                mnuListOptions.Text = " "
                mnuLogOptions.Text = " "
                mnuDXOptions.Text = " "
                mnuKeyOptions.Text = " "
            Case 1 'Log
                mnuScanOptions.Text = "    "
                mnuListOptions.Text = " "
                mnuLogOptions.Text = "Log-Options"
                mnuLogOptions.Enabled = True
                mnuDXOptions.Text = " "
                mnuKeyOptions.Text = " "
            Case 2 'List
                mnuScanOptions.Text = "     "
                mnuListOptions.Text = "  List-Options"
                mnuListOptions.Enabled = True
                mnuLogOptions.Text = " "
                'Set focus to datagrid
                With grdList
                    ' Selecting the current row can throw; the empty Catch ignores the failure so
                    ' switching to the List tab still completes.
                    Try
                        .Select(.CurrentRowIndex)
                    Catch : End Try
                End With
                mnuDXOptions.Text = " "
                mnuKeyOptions.Text = " "
            Case 3 'DX
                mnuScanOptions.Text = " "
                mnuListOptions.Text = " "
                mnuLogOptions.Text = " "
                mnuDXOptions.Text = " DX-Options"
                mnuDXOptions.Enabled = True
                mnuKeyOptions.Text = " "
            Case 4 ' Key
                mnuScanOptions.Text = " "
                mnuListOptions.Text = " "
                mnuLogOptions.Text = " "
                mnuDXOptions.Text = " "
                mnuKeyOptions.Text = "Key-Options"
                mnuKeyOptions.Enabled = True
                ' chkKeyOnLine appears only while the main on-line checkbox is visible. When
                ' keying is on-line, mnuKeyUsePPCKeybd decides between the input panel and the
                ' picKeyboard image; when it is off-line, input is disabled and picVibroplex is
                ' shown instead.
                If chkOnLine.Visible Then
                    With chkKeyOnLine
                        .Visible = True
                        .BringToFront()
                    End With
                    If chkKeyOnLine.Checked Then
                        picVibroplex.Visible = False
                        If mnuKeyUsePPCKeybd.Checked Then
                            picKeyboard.Visible = False
                            inpPanel.Enabled = True
                        Else
                            inpPanel.Enabled = False
                            picKeyboard.Visible = True
                        End If
                    Else
                        inpPanel.Enabled = False
                        picKeyboard.Visible = False
                        picVibroplex.Visible = True
                    End If
                End If
        End Select
        If cboRadio.Items.Count > 0 Then SaveIniFile()
    End Sub

    Private Sub btnCtrlSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtrlSave.Click
        AddFreq2List(1)
    End Sub

    ''' <summary>
    ''' saveCurrent 0 adds a blank row marked "ADD" and opens the editor. 1 copies the receiver
    ''' settings, marks the row "SAVE" and opens the editor. 2 copies the settings without switching
    ''' tabs or opening the editor, and stamps column 9 with "Scan - " plus the UTC time. Columns
    ''' are: 0 row number, 1 call, 2 frequency, 3 mode, 4 offset sign, 5 offset size, 6 tone type, 7
    ''' tone value, 8 name and 9 note.
    ''' </summary>
    Private Sub AddFreq2List(ByVal saveCurrent As Integer)
        If saveCurrent <> 2 Then tabCtrl.SelectedTab = tabList
        Dim stTxOffset As String
        Dim txoffset As Single
        ' Without a registration key the list is capped at 3 rows. The check runs before the row
        ' is added, so adding a fourth row is refused, although the tab switch above has already
        ' taken place.
        If Trim(regKey) = "" And freqList.Rows.Count >= 3 Then
            MsgBox("This program is not registered." & vbCr & _
                "It is limited to 3 frequencies on the Frequency List." & vbCr & vbCr & _
                "To register this program, visit" & vbCr & _
                "www.radiovendor.example", , "DEMO VERSION LIMIT")
            Exit Sub
        End If
        With grdList
            ' The new row is appended, made current and numbered from 1 in column 0, so a list of
            ' 4 rows numbers the new row 5.
            newRow = freqList.NewRow
            freqList.Rows.Add(newRow)
            .CurrentRowIndex = freqList.Rows.Count - 1
            .Item(.CurrentRowIndex, 0) = (.CurrentRowIndex + 1)
            If saveCurrent > 0 Then
                txtEditReturn.Text = "SAVE"
                ' During a beacon scan, lblName holds the call, location and power built by
                ' CalcBeaconPtr. Text up to the first space goes to column 1 and the rest goes to
                ' column 9.
                If btnCtrlScan.Text = "BECN" Then
                    .Item(.CurrentRowIndex, 1) = Trim(Mid(lblName.Text, 1, InStr(lblName.Text, " ")))
                    .Item(.CurrentRowIndex, 9) = Trim(Mid(lblName.Text, InStr(lblName.Text, " "), lblName.Text.Length))
                End If
                ' Whichever frequency box is visible is the one saved; beacon scanning shows
                ' txtFreqScroll and clears txtFreq.
                If txtFreqScroll.Visible Then
                    .Item(.CurrentRowIndex, 2) = txtFreqScroll.Text
                Else
                    .Item(.CurrentRowIndex, 2) = txtFreq.Text
                End If
                .Item(.CurrentRowIndex, 3) = cboMode.Text
                stTxOffset = txtTxOffset.Text
                ' The offset text is switched to the active decimal separator before the implicit
                ' String-to-Single conversion. If that conversion fails, txoffset stays 0 and both
                ' offset columns are left blank.
                ChkDecimalFormat(stTxOffset)
                Try
                    txoffset = stTxOffset
                Catch : End Try
                ' The signed offset is split into a direction and a magnitude, so -0.6 is stored
                ' as "-" and 0.6. Zero stores two empty strings.
                If txoffset < 0 Then
                    .Item(.CurrentRowIndex, 4) = "-"
                    .Item(.CurrentRowIndex, 5) = Abs(txoffset)
                ElseIf txoffset > 0 Then
                    .Item(.CurrentRowIndex, 4) = "+"
                    .Item(.CurrentRowIndex, 5) = txoffset
                Else
                    .Item(.CurrentRowIndex, 4) = ""
                    .Item(.CurrentRowIndex, 5) = ""
                End If
                .Item(.CurrentRowIndex, 6) = cboToneType.Text
                ' Tone types 1 and 2 store the cboTone value and type 3 stores the cboDCS value;
                ' any other index stores nothing.
                Select Case cboToneType.SelectedIndex
                    Case Is = 1, 2
                        .Item(.CurrentRowIndex, 7) = cboTone.Text
                    Case Is = 3
                        .Item(.CurrentRowIndex, 7) = cboDCS.Text
                    Case Else
                        .Item(.CurrentRowIndex, 7) = ""
                End Select
            Else
                txtEditReturn.Text = "ADD"
            End If
            .Item(.CurrentRowIndex, 8) = "Name"
            ' Only a call with saveCurrent 2 skips the editor and writes the timestamp note
            ' instead.
            If saveCurrent < 2 Then
                EditList()
            ElseIf saveCurrent = 2 Then
                .Item(.CurrentRowIndex, 9) = "Scan - " & Date.UtcNow
            End If
            lblListModified.Visible = True
            boListModified = True
        End With
    End Sub

    ''' <summary>
    ''' Only the first separator of the wrong kind is replaced, in place through ByRef. With
    ''' mnuDecimalComma checked, "145.500" becomes "145,500"; otherwise "7,074" becomes "7.074". Any
    ''' exception empties the string.
    ''' </summary>
    Private Sub ChkDecimalFormat(ByRef temp As String)
        Try
            If mnuDecimalComma.Checked Then ' it's a decimal comma usually period freq delimiter is included
                If InStr(temp, ".") > 0 Then Mid(temp, InStr(temp, "."), 1) = ","
            Else
                If InStr(temp, ",") > 0 Then Mid(temp, InStr(temp, ","), 1) = "."
            End If
        Catch
            temp = ""
        End Try
    End Sub

    ''' <summary>
    ''' The mode is compared trimmed and upper-cased. For FM, the offset box is shown only when the
    ''' selected radio is neither inKen nor inElecraft, while the tone type is shown for every
    ''' radio.
    ''' </summary>
    Private Sub cboListRxMode_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboListRxMode.SelectedIndexChanged
        Dim mode As String = UCase(Trim(cboListRxMode.Text))
        If mode = "FM" Then
            If cboRadio.SelectedIndex <> inKen And cboRadio.SelectedIndex <> inElecraft Then
                txtListOffset.Visible = True : lblListOffset.Visible = True
            Else
                txtListOffset.Visible = False : lblListOffset.Visible = False
            End If
            cboListToneType.Visible = True : lblListTnType.Visible = True
        Else
            txtListOffset.Visible = False : lblListOffset.Visible = False
            cboListToneType.Visible = False : lblListTnType.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' "EDIT" tells EditList to change the current row. The Refresh draws the List tab before the
    ''' editor opens.
    ''' </summary>
    Private Sub btnCtrlEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtrlEdit.Click
        txtEditReturn.Text = "EDIT"
        tabCtrl.SelectedTab = tabList
        tabCtrl.Refresh()
        EditList()
    End Sub

    ''' <summary>
    ''' Focusing the offset box hands editing to the on-screen keypad. The keypad is preloaded with
    ''' the current value in the active decimal format, and the "TXOFFSET" tag records which field
    ''' the entry belongs to.
    ''' </summary>
    Private Sub txtTxOffset_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtTxOffset.GotFocus
        inpPanel.Enabled = False
        Try
            Dim temp As String = txtTxOffset.Text
            ChkDecimalFormat(temp)
            txtFreqInput.Text = temp
        Catch
            txtFreqInput.Text = ""
        End Try
        txtKeyPadReturnType.Text = "TXOFFSET"
        lblKeyPad.Text = "TX OFFSET (MHz)"
        EnableKeyPad()
    End Sub

    Private Sub btnEditSend2Radio_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEditSend2Radio.Click
        SendList2Radio("EDIT")
    End Sub

    ''' <summary>
    ''' Clears the count of expected replies, flags a timeout, empties the receive buffer and stops
    ''' both timers, so a mode change starts with no pending radio reply.
    ''' </summary>
    Private Sub DisablePolling()
        inExpectedRx = 0
        boTimeout = True
        stRxBuff = ""
        tmrPoll.Enabled = False
        tmrTimeout.Enabled = False
    End Sub

    Private Sub btnCtrlScan_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtrlScan.Click
        ToggleScanMode()
    End Sub

    ''' <summary>
    ''' Only a beacon scan may run off-line. Setting the button to "SCAN" for beacon type makes
    ''' SetScanMode toggle through inScanning instead of jumping straight to the beacon step.
    ''' </summary>
    Private Sub ToggleScanMode()
        If Not chkOnLine.Checked And cboScanType.SelectedIndex <> inScanBeacon Then
            MsgBox("You must be On-line to scan " & cboScanType.Text & ".", , "Off-line")
            Exit Sub
        End If
        If cboScanType.SelectedIndex = inScanBeacon Then
            btnCtrlScan.Text = "SCAN"
        End If
        SetScanMode(True)
        EnableTmrPoll()
    End Sub

    Private Sub SetScanMode(ByVal mode As Boolean)
        ' boSetScanModeBusy stops re-entry while a mode change is running. Every path below,
        ' including the GoTo jumps, reaches the reset of boSetScanModeBusy at the end.
        If boSetScanModeBusy Then Exit Sub
        boSetScanModeBusy = True
        ' And binds tighter than Or, so the test is (off-line and not beacon) or a PTT timeout
        ' count above 0. Either case goes to FinishScan, which stops scanning instead of starting
        ' it.
        If Not chkOnLine.Checked And cboScanType.SelectedIndex <> inScanBeacon Or inPTTTimeoutCntr > 0 Then
            GoTo FinishScan
        End If
        ' Polling stays off while the mode changes; EnableTmrPoll near the end restarts it with
        ' whatever interval was chosen.
        DisablePolling()
        If mode Then
            ' While the button reads "BECN", the call skips the start/stop toggle and goes
            ' straight to the beacon step, which retunes and recomputes the current station.
            If btnCtrlScan.Text = "BECN" Then GoTo BECON_SCAN
            btnCtrlScan.Text = "SCAN" ' turn scan mode on
            'start scanning
            Select Case inScanning
                Case 0
                    Select Case cboScanType.SelectedIndex
                        Case inScanDXClstr
                            ' A DX cluster scan needs tmrSocDX running. If it is not running, one
                            ' connection attempt is made; on success control jumps back to Dx,
                            ' otherwise scanning is stopped.
                            If tmrSocDX.Enabled = True Then
Dx:                             btnCtrlScan.Text = "DX"
                                chkDXClstrScan4DX.Checked = True
                                lblName.Text = stDefaultName
                                SetScanNote("Waiting for DX Cluster")
                            Else ' No DX Cluster Connection 
                                DXClstrConn(True) ' Open DX Cluster Connection
                                If tmrSocDX.Enabled = True Then GoTo Dx
                                GoTo FinishScan
                            End If
                            mnuUnSqHold.Checked = False : mnuUnSqPause.Checked = False : mnuUnSqStop.Checked = False
                            mnuSMtrHold.Checked = False : mnuSMtrPause.Checked = False : mnuSMtrStop.Checked = False
                        Case inScanBeacon ' Scan Beacon List Continuously
' Only band indices 9 to 13 are used: below 9 wraps to 13 and above 13 wraps to 9. The index minus
' 9 selects beaconFreq, so index 11 tunes beaconFreq(2). If the lookup or tuning throws, Exit
' Select leaves the remaining beacon steps undone.
BECON_SCAN:             If cboBand.SelectedIndex < 9 Then
                                cboBand.SelectedIndex = 13
                            ElseIf cboBand.SelectedIndex > 13 Then
                                cboBand.SelectedIndex = 9
                            End If
                            btnCtrlScan.Text = "BECN"
                            chkDXClstrScan4DX.Checked = False
                            tmrPoll.Interval = 200
                            Dim index As Integer = cboBand.SelectedIndex - 9
                            Try
                                Dim freq As String = beaconFreq(index)
                                SelectBand(freq)
                                cboMode.Text = "CW"
                                txtFreqScroll.Text = freq
                                txtFreq.Text = ""
                                txtFreqScroll.Visible = True
                                TxFreq(freq)
                                CalcBeaconPtr()
                            Catch
                                Exit Select
                            End Try
                            mnuUnSqHold.Checked = False : mnuUnSqPause.Checked = False : mnuUnSqStop.Checked = False
                            mnuSMtrHold.Checked = False : mnuSMtrPause.Checked = False : mnuSMtrStop.Checked = False
                        Case inScanScope
                            inScanning = 1
                            SetScope()
                        Case Else
                            If cboScanType.SelectedIndex = inScanRange Then
                                SetScanNote("Scan: " & Trim(Mid(txtScanStart.Text, 1, 9)) & "-" & Trim(Mid(txtScanEnd.Text, 1, 9)))
                            Else
                                SetScanNote("")
                            End If
                            ' Integer division halves the scan speed for each poll tick, so a scan
                            ' speed of 500 ms polls every 250 ms.
                            tmrPoll.Interval = inScanSpeed \ 2
                            chkDXClstrScan4DX.Checked = False
                    End Select
                    chkBandSpread.Checked = False
                    ' -1 marks every scan type as running, which overwrites the 1 set for the
                    ' scope.
                    inScanning = -1
                    btnCtrlScan.BackColor = Color.Red : btnCtrlScan.ForeColor = Color.White
                    lblNotes.Text = stScanNote
                    ' For a range scan, if the displayed frequency lies outside start to end, the
                    ' display jumps to the start frequency so scanning begins inside the range.
                    ' The unformatted texts are converted to Int64 implicitly.
                    If cboScanType.SelectedIndex = inScanRange Then
                        Dim temp As String = txtScanEnd.Text
                        UnformatFreq(temp)
                        Dim endFreq As Int64 = temp
                        temp = txtScanStart.Text
                        UnformatFreq(temp)
                        Dim startFreq As Int64 = temp
                        If txtFreqScroll.Visible Then temp = txtFreqScroll.Text Else temp = txtFreq.Text
                        UnformatFreq(temp)
                        Dim currentFreq As Int64 = temp
                        If currentFreq < startFreq Or currentFreq > endFreq Then
                            txtFreqScroll.Visible = False
                            txtFreq.Text = txtScanStart.Text
                        End If
                    End If
                Case Else
' This is the shared stop path, reached from Case Else, the off-line or PTT guard, a failed DX
' connection and mode False. It restores idle polling at half of inPollSpeed and hides the call
' lookup panel.
FinishScan:         inScanning = 0
                    SetScope()
                    btnCtrlScan.Text = "Scan"
                    btnCtrlScan.BackColor = Color.LightGreen : btnCtrlScan.ForeColor = Color.Black
                    tmrPoll.Interval = inPollSpeed \ 2
                    stScanNote = ""
                    chkDXClstrScan4DX.Checked = False
                    If pnlCallLookUp.Visible Then
                        mnuDXAutoCallLookup.Checked = False
                        pnlCallLookUp.Visible = False
                    End If
            End Select
            ' When on-line, the timeout timer takes the same interval as the poll timer.
            If chkOnLine.Checked Then
                tmrTimeout.Interval = tmrPoll.Interval
                Windows.Forms.Application.DoEvents()
            End If
        Else ' disable scan mode
            GoTo FinishScan
        End If
        EnableTmrPoll()
        boSetScanModeBusy = False
    End Sub

    ''' <summary>
    ''' Works out from UTC which beacon is sending now. Minute mod 3 gives txMin from 0 to 2 and
    ''' each 10-second block gives txOffset from 0 to 5, which makes 18 slots per 3 minutes. Each
    ''' band's slot is shifted back by its band offset and wrapped into 0 to 17. At 14:07:25 on band
    ''' index 11: txMin 1, txOffset 2, bandOffset 2, so the pointer is 6. At minute 0, second 5 on
    ''' band 13: 0 + 0 - 4 = -4, which wraps to 14.
    ''' </summary>
    Private Sub CalcBeaconPtr()
        Dim txOffset As Integer
        Dim txMin As Integer
        Dim min As Integer
        Dim sec As Integer
        With DateTime.UtcNow
            min = .Minute
            sec = DateTime.UtcNow.Second
            Select Case min
                Case 0, 3, 6, 9, 12, 15, 18, 21, 24, 27, 30, 33, 36, 39, 42, 45, 48, 51, 54, 57
                    txMin = 0
                Case 1, 4, 7, 10, 13, 16, 19, 22, 25, 28, 31, 34, 37, 40, 43, 46, 49, 52, 55, 58
                    txMin = 1
                Case 2, 5, 8, 11, 14, 17, 20, 23, 26, 29, 32, 35, 38, 41, 44, 47, 50, 53, 56, 59
                    txMin = 2
            End Select

            Select Case sec ' calc position within the symbol
                Case 0 To 9 : txOffset = 0
                Case 10 To 19 : txOffset = 1
                Case 20 To 29 : txOffset = 2
                Case 30 To 39 : txOffset = 3
                Case 40 To 49 : txOffset = 4
                Case Else : txOffset = 5
            End Select
        End With
        Dim bandOffset As Integer = cboBand.SelectedIndex - 9
        inBeaconPtr = (txMin * 6) + txOffset - bandOffset
        If inBeaconPtr < 0 Then inBeaconPtr = 18 + inBeaconPtr

        lblName.Text = Convert.ToString(beaconCall(inBeaconPtr)) & " " & Convert.ToString(beaconLoc(inBeaconPtr)) & " "
        ' The power suffix follows the units digit of the second: 0 to 4 gives "100 w", 5 and 6
        ' give "10 w", 7 and 8 give "1 w", and 9 gives ".1 w".
        Select Case sec
            Case 5, 6, 15, 16, 25, 26, 35, 36, 45, 46, 55, 56
                lblName.Text &= "10 w"
            Case 7, 8, 17, 18, 27, 28, 37, 38, 47, 48, 57, 58
                lblName.Text &= "1 w"
            Case 9, 19, 29, 39, 49, 59
                lblName.Text &= ".1 w"
            Case Else
                lblName.Text &= "100 w"
        End Select
        ' The symbol is the slot start second, zero-padded, so txMin 1 with slot 2 shows "1:20"
        ' and slot 0 shows "0:00".
        Dim symbol As String = Convert.ToString(txOffset * 10)
        If symbol.Length < 2 Then symbol = "0" & symbol
        Windows.Forms.Application.DoEvents()
        ' The call is the text of lblName up to its first space.
        Dim stCall As String = Mid(lblName.Text, 1, InStr(lblName.Text, " ") - 1)
        ' stLastBeaconCall holds the last call spoken, so each beacon is announced once rather than
        ' on every refresh.
        If mnuAnnounceCall.Checked And Not (stLastBeaconCall = stCall) Then SayTxt(stCall) : stLastBeaconCall = stCall
        lblNotes.Text = "NCDXF/IARU BEACON " & txMin & ":" & symbol
        stScanNote = lblNotes.Text
    End Sub

    ''' <summary>
    ''' Checking prepends "* " unless a "*" already appears anywhere in the name. Unchecking removes
    ''' a leading "*" and trims the rest.
    ''' </summary>
    Private Sub chkListPriority_CheckStateChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkListPriority.CheckedChanged
        If chkListPriority.Checked = False Then
            If InStr(txtListName.Text, "*") = 1 Then
                txtListName.Text = Trim(Mid(txtListName.Text, 2, txtListName.Text.Length - 1))
            End If
        ElseIf InStr(txtListName.Text, "*") = 0 Then
            txtListName.Text = "* " & txtListName.Text
        End If
    End Sub

    ''' <summary>
    ''' The three settings menus share one keypad pattern: preload the current value, set a
    ''' return-type tag and a label, then open the keypad. The tag names which setting the entered
    ''' value is meant for.
    ''' </summary>
    Private Sub mnuScanSpeed_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScanSpeed.Click
        txtFreqInput.Text = Trim(Convert.ToString(inScanSpeed))
        txtKeyPadReturnType.Text = "MNUSCANSPEED"
        lblKeyPad.Text = "SCAN SPEED (mSEC)"
        EnableKeyPad()
    End Sub

    Private Sub mnuSMtrSet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSMtrSet.Click
        txtFreqInput.Text = Trim(Convert.ToString(inSMtrThreshold))
        txtKeyPadReturnType.Text = "MNUSMTRTHRESHOLD"
        lblKeyPad.Text = "S-METER THRESHOLD"
        EnableKeyPad()
    End Sub

    Private Sub mnuScanPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuScanPause.Click
        txtFreqInput.Text = Trim(Convert.ToString(inScanPause))
        txtKeyPadReturnType.Text = "MNUSCANPAUSE"
        lblKeyPad.Text = "SCAN PAUSE (mSEC)"
        EnableKeyPad()
    End Sub

    Private Sub mnuUnSqPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnSqPause.Click
        lblNotes.Text = ""
        ' inScanType is 1 pause, 2 hold or 3 stop on unsquelch, 4 pause, 5 hold or 6 stop on
        ' S-meter, and 0 ignores both. Clicking a checked item reverts to 0, and the other five are always
        ' cleared.
        If mnuUnSqPause.Checked = False Then
            inScanType = 1
            mnuUnSqPause.Checked = True
            mnuUnSq.Text = "Pause on Unsquelch"
            SetScanNote(mnuUnSq.Text)
        Else
            inScanType = 0
            mnuUnSqPause.Checked = False
            mnuUnSq.Text = "Ignore Unsquelch"
            SetScanNote("Ignore Unsq && S-mtr")
        End If
        mnuSMtr.Text = "Ignore S-Mtr"
        mnuUnSqHold.Checked = False : mnuUnSqStop.Checked = False
        mnuSMtrPause.Checked = False : mnuSMtrHold.Checked = False : mnuSMtrStop.Checked = False
        ' The choice is saved at once, so it persists even if the form is not closed normally.
        SaveIniFile()
    End Sub

    Private Sub mnuUnSqHold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnSqHold.Click
        lblNotes.Text = ""
        If mnuUnSqHold.Checked = False Then
            inScanType = 2
            mnuUnSqHold.Checked = True
            mnuUnSq.Text = "Hold on Unsquelch"
            SetScanNote(mnuUnSq.Text)
        Else
            inScanType = 0
            mnuUnSqHold.Checked = False
            mnuUnSq.Text = "Ignore Unsquelch"
            SetScanNote("Ignore Unsq && S-mtr")
        End If
        mnuSMtr.Text = "Ignore S-Mtr"
        mnuUnSqPause.Checked = False : mnuUnSqStop.Checked = False
        mnuSMtrPause.Checked = False : mnuSMtrHold.Checked = False : mnuSMtrStop.Checked = False
        SaveIniFile()
    End Sub

    Private Sub mnuUnSqStop_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuUnSqStop.Click
        lblNotes.Text = ""
        If mnuUnSqStop.Checked = False Then
            inScanType = 3
            mnuUnSqStop.Checked = True
            mnuUnSq.Text = "Stop on Unsquelch"
            SetScanNote(mnuUnSq.Text)
        Else
            inScanType = 0
            mnuUnSqStop.Checked = False
            mnuUnSq.Text = "Ignore Unsquelch"
            SetScanNote("Ignore Unsq && S-mtr")
        End If
        mnuSMtr.Text = "Ignore S-Mtr"
        mnuUnSqPause.Checked = False : mnuUnSqHold.Checked = False
        mnuSMtrPause.Checked = False : mnuSMtrHold.Checked = False : mnuSMtrStop.Checked = False
        SaveIniFile()
    End Sub

    ''' <summary>
    ''' The S-meter handlers follow the unsquelch ones using codes 4 to 6, and they reset the
    ''' unsquelch menu text instead.
    ''' </summary>
    Private Sub mnuSMtrPause_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSMtrPause.Click
        lblNotes.Text = ""
        If mnuSMtrPause.Checked = False Then
            inScanType = 4
            mnuSMtrPause.Checked = True
            ' The threshold in effect at the time of the click is written into the text, so a
            ' threshold of 5 gives "Pause on S-Mtr>=5".
            mnuSMtr.Text = "Pause on S-Mtr>=" & inSMtrThreshold
            SetScanNote(mnuSMtr.Text)
        Else
            inScanType = 0
            mnuSMtrPause.Checked = False
            mnuSMtr.Text = "Ignore S-Mtr"
            SetScanNote("Ignore Unsq && S-mtr")
        End If
        mnuUnSq.Text = "Ignore Unsquelch"
        mnuSMtrHold.Checked = False : mnuSMtrStop.Checked = False
        mnuUnSqPause.Checked = False : mnuUnSqHold.Checked = False : mnuUnSqStop.Checked = False
        SaveIniFile()
    End Sub

    Private Sub mnuSMtrHold_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSMtrHold.Click
        lblNotes.Text = ""
        If mnuSMtrHold.Checked = False Then
            inScanType = 5
            mnuSMtrHold.Checked = True
            mnuSMtr.Text = "Hold on S-Mtr>=" & inSMtrThreshold
            SetScanNote(mnuSMtr.Text)
        Else
            inScanType = 0
            mnuSMtrHold.Checked = False
            mnuSMtr.Text = "Ignore S-Mtr>="
            SetScanNote("Ignore Unsq && S-mtr")
        End If
        mnuUnSq.Text = "Ignore Unsquelch"
        mnuSMtrPause.Checked = False : mnuSMtrStop.Checked = False
        mnuUnSqPause.Checked = False : mnuUnSqHold.Checked = False : mnuUnSqStop.Checked = False
        SaveIniFile()
    End Sub

End Class
