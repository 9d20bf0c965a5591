' Handles form events for a radio-control window. These cover a call-sign registration check,
' decimal-separator and TCP/IP host menus, push-to-talk keying for several radio families, DX log
' and call-lookup actions, and a band-scope panel that steps the radio around a center frequency.
' Several handlers share one keypad: they load txtFreqInput, put a tag in txtKeyPadReturnType
' naming the target, and call EnableKeyPad, which leaves the entered value to be routed by that
' tag. The scope code shares lgScopeCenterFreq, inScopeCntr and arScope. SetScope fixes the center
' and clears the samples, picScope_Click recenters and shifts them, TxScopeFreq turns the counter
' into a tuned frequency, and picScope_Paint draws columns 10 to 230 as bars. Static busy flags
' keep timer and menu handlers from re-entering themselves.
Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Checks regKey against the call sign in txtCall and reports through the ByRef flag, not a
    ''' return value. fail becomes False only on an exact match, and every rejection also resets
    ''' regKey to a single space. regKey must not be Nothing, because its Length is read below.
    ''' </summary>
    Public Sub ChkLicense(ByRef fail As Boolean)
        Dim cSum As Double, cST1 As String, cLen As Integer, i As Integer
        cST1 = UCase(Trim$(txtCall.Text))
        Do
            i = InStr(cST1, "-")
            If i > 0 Then
                cST1 = Mid$(cST1, 1, i - 1)
            Else
                i = InStr(cST1, "/")
                If i > 0 Then
                    cST1 = Mid$(cST1, 1, i - 1)
                Else
                    i = InStr(cST1, " ")
                    If i <= 0 Then Exit Do
                    cST1 = Mid$(cST1, 1, i - 1)
                End If
            End If
        Loop
        cLen = Len(cST1)
        ' Or evaluates every term, so regKey.Length is always read. Reserved words, base calls
        ' under four characters and keys under five characters fail before any checksum work.
        If cST1 = "DEMO" Or cST1 = "FREE" Or cLen < 4 Or regKey.Length < 5 Then
            regKey = " "
            fail = True
            Exit Sub
        End If

        ' Hex output never contains the letter O, so each O in the key (either case) becomes the
        ' digit zero first. The Mid$ statement overwrites that character in place.
        Do Until InStr(UCase(regKey), "O") = 0
            Mid$(regKey, InStr(UCase(regKey), "O"), 1) = "0"
        Loop
        For i = 1 To cLen
            cSum = cSum + i + Asc(Mid$(cST1, i, 1)) * 37.4323
        Next i
        cSum = cSum * 24359.23
        ' The decimal part is cut at whichever separator the current culture produces, so only
        ' integer digits follow the hex. For example, a length of 5 gives 14.7, which prints as
        ' "14.7" or "14,7", and both become "14".
        cST1 = Convert.ToString(cLen * 2.94)
        If InStr(cST1, ".") > 0 Then cST1 = Mid$(cST1, 1, InStr(cST1, ".") - 1)
        If InStr(cST1, ",") > 0 Then cST1 = Mid$(cST1, 1, InStr(cST1, ",") - 1)
        cST1 = Hex(cSum) & cST1
        ' The comparison trims and uppercases both sides, so case and surrounding spaces in the
        ' typed key do not matter.
        If UCase(Trim$(regKey)) = UCase(Trim$(cST1)) Then
            fail = False
        Else
            fail = True
            regKey = " "
        End If
    End Sub

    Private Sub mnuDecimalPeriod_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDecimalPeriod.Click
        ' The comma item is always set to the opposite of the period item, so exactly one of the
        ' two stays checked, and the label follows the period item.
        mnuDecimalPeriod.Checked = Not mnuDecimalPeriod.Checked
        mnuDecimalComma.Checked = Not mnuDecimalPeriod.Checked
        If mnuDecimalPeriod.Checked = True Then
            mnuDecimalEquals.Text = "Decimal = ."
        Else
            mnuDecimalEquals.Text = "Decimal = ,"
        End If
    End Sub

    Private Sub mnuDecimalComma_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDecimalComma.Click
        ' Mirror of the period handler: the comma toggles, the period takes the opposite, and the
        ' label again follows the period item.
        mnuDecimalComma.Checked = Not mnuDecimalComma.Checked
        mnuDecimalPeriod.Checked = Not mnuDecimalComma.Checked
        If mnuDecimalPeriod.Checked = True Then
            mnuDecimalEquals.Text = "Decimal = ."
        Else
            mnuDecimalEquals.Text = "Decimal = ,"
        End If
    End Sub

    ''' <summary>
    ''' The host address is free text, so unlike the port handler this one switches the keypad input
    ''' to single-line, left-aligned entry and enables inpPanel. The value comes back through the
    ''' HOSTADRS tag.
    ''' </summary>
    Private Sub mnuHostAdrs_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHostAdrs.Click
        txtFreqInput.Text = Trim$(stHostAdrs)
        txtKeyPadReturnType.Text = "HOSTADRS"
        lblKeyPad.Text = "TCP/IP HOST ADRS/URL"
        EnableKeyPad()
        txtFreqInput.Multiline = False
        txtFreqInput.TextAlign = HorizontalAlignment.Left
        inpPanel.Enabled = True
    End Sub

    Private Sub mnuHostPort_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHostPort.Click
        txtFreqInput.Text = Trim$(stHostPort)
        txtKeyPadReturnType.Text = "HOSTPORT"
        lblKeyPad.Text = "TCP/IP HOST PORT"
        EnableKeyPad()
    End Sub

    ''' <summary>
    ''' Polls the radio socket on each tick. The Static flag drops ticks that arrive while an
    ''' earlier one is still running. Any exception from the exchange is treated as a lost
    ''' connection: it is logged when diagnostics are on, and then RadioTCPIPConn(False) runs.
    ''' </summary>
    Private Sub tmrSocRadio_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrSocRadio.Tick
        Static boSocBusy As Boolean
        Dim unusedCmd(1) As Byte
        If boSocBusy Then Exit Sub
        boSocBusy = True
        Try
            If socRadio.Connected Then
                RadioSocTxRx(unusedCmd, False)
            End If
        Catch
            ' ValueMember holds a tag only while this handler writes its log lines, and it is
            ' cleared again after the disconnect call.
            lstLog.ValueMember = "TMRSOCRADIO"
            If mnuRadioDiagnostics.Checked Then
                lstLog.Items.Add(">> " & Date.UtcNow)
                lstLog.Items.Add(">> Radio TCP/IP disconnected")
                lstLog.SelectedIndex = lstLog.Items.Count - 1
            End If
            RadioTCPIPConn(False)
            lstLog.ValueMember = ""

        End Try
        ' The flag is cleared after the Try block, so a caught failure does not block later ticks.
        boSocBusy = False
    End Sub
    ''' <summary>
    ''' Runs the check when the call field loses focus. On failure it prompts once for a key, stores
    ''' it trimmed and checks again. InputBox returns an empty string on Cancel, which skips the
    ''' recheck. inpPanel is enabled only while the prompt is open and is disabled on every exit
    ''' path.
    ''' </summary>
    Private Sub txtCall_LostFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtCall.LostFocus
        Dim fail As Boolean, regKey1 As String

        ChkLicense(fail)
        If fail = True Then
            inpPanel.Enabled = True
            regKey1 = InputBox("Enter your Registration Key", "Registration")
            If regKey1.Length > 0 Then
                regKey = Trim$(regKey1)
                ChkLicense(fail)
            End If
            If fail = True Then
                inpPanel.Enabled = False
                regKey = " "
                MsgBox("Please visit" & Chr(13) & "www.jalnovan.example" & Chr(13) & "to obtain a registration key." & Chr(13) & Chr(13) & "Unregisterd versions are limited to 3 log and list entries and DX spots and 5 minutes of connection time." & Chr(13) & Chr(13) & "Thank you for trying CTR-Remote," & Chr(13) & "de SELVARIA" _
                , vbOKOnly, "Invalid Registration Key")
            End If
        End If
        inpPanel.Enabled = False
    End Sub
    Private Sub mnuAbout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAbout.Click
        MsgBox("(c) 2005 by Belvelin Welririx, SELVARIA" & Chr(13) & "All rights reserved" & Chr(13) & Chr(13) & "Visit www.jalnovan.example for additional information.", vbOKOnly, "About CTR-Remote")
    End Sub
    Private Sub chkVFOMode_CheckStateChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles chkVFOMode.CheckedChanged
        ' Five-byte command: four 0x03 bytes followed by an opcode placed in the last byte.
        Dim vfoTxBuff() As Byte = {&H3, &H3, &H3, &H3, 0}
        ' Nothing is sent while offline. Memory mode also resets the VFO selector to its first
        ' entry, and the selector is usable only in VFO mode.
        If chkOnLine.Checked = True Then
            If chkVFOMode.Checked = False Then
                vfoTxBuff(4) = &H8E 'FT-847 memory mode command
                cboVFOMode.SelectedIndex = 0
            Else
                vfoTxBuff(4) = &H4E 'FT-847 vfo mode command
            End If
            TxMsg(vfoTxBuff)
            ' The start and end triggers and inExpectedRx are cleared after sending, so the
            ' receive side expects nothing for this command.
            SerialPort.StartTrigger = ""
            stEndTrigger = ""
            inExpectedRx = 0
            cboVFOMode.Enabled = chkVFOMode.Checked
        End If
    End Sub

    Private Sub mnuGetPrevSpots_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuGetPrevSpots.Click
        mnuGetPrevSpots.Checked = Not mnuGetPrevSpots.Checked
        ' Previous spots are requested only when the item has just been checked and the DX socket
        ' timer is running.
        If mnuGetPrevSpots.Checked = True And tmrSocDX.Enabled = True Then
            DXSocTxRx("SHOW/FDX")
        End If
    End Sub

    ''' <summary>
    ''' Adds the current frequency to the list with AddFreq2List(2) only if no row already matches
    ''' it, compared as trimmed text against column 2. The row count comes from freqList but cells
    ''' are read from grdList, so both must hold the same rows.
    ''' </summary>
    Public Sub ChkList4ScanFreq()
        Dim i As Integer
        For i = 0 To freqList.Rows.Count - 1
            If Trim$(txtFreq.Text) = Trim$(Convert.ToString(grdList(i, 2))) Then Exit Sub
        Next i
        AddFreq2List(2)
    End Sub

    Private Sub btnCtrlPTT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCtrlPTT.Click
        With btnCtrlPTT
            ' The button caption doubles as state, and "PTT" means unkeyed. Keying reloads the
            ' countdown inPTTTimeoutCntr from inPTTTimeoutMax before sending.
            If .Text = "PTT" Then
                inPTTTimeoutCntr = inPTTTimeoutMax
                SetPTTState(True)
            Else
                SetPTTState(False)
            End If
        End With
    End Sub
    ''' <summary>
    ''' Keys or unkeys the transmitter. With neither PTT mode selected, it hides the PTT and split
    ''' buttons, resets split and returns. Hardware PTT drives the serial RTS line, or sends an
    ''' escape-prefixed text command ending in "1" or "0" when boComMode is set. Software PTT sends
    ''' a per-radio command chosen by cboRadio and cboModel.
    ''' </summary>
    Private Sub SetPTTState(ByVal state As Boolean)
        Dim msgKEY() As Byte
        Dim msgUNKEY() As Byte

        Dim y817KEY_1() As Byte = {&H8, &H8, &H8, &H8, &H8}        'Yaesu 817, 847, 857, 897
        Dim y817KEY_0() As Byte = {&H88, &H88, &H88, &H88, &H88}
        Dim y840KEY_1() As Byte = {1, 1, 1, 1, &HF}           'Yaesu FT-100, 890, 1000
        Dim y840KEY_0() As Byte = {0, 0, 0, 0, &HF}

        If mnuHardwarePTT.Checked = False And mnuSoftwarePTT.Checked = False Then
            btnCtrlPTT.Visible = False
            With btnCtrlSplit
                .Visible = False
                .BackColor = btnAB.BackColor
                .ForeColor = btnAB.ForeColor
                boSplitOn = False
            End With
            Exit Sub
        End If
        If mnuHardwarePTT.Checked = True Then
            If boComMode = False Then
                SerialPort.RTS = state
            Else
                msgKEY = New Byte() {&H1B, &H1B, &H41, &H54, &H48, &H31}
                msgUNKEY = New Byte() {&H1B, &H1B, &H41, &H54, &H48, &H30}
                If state Then
                    TxMsg(msgKEY)
                Else
                    TxMsg(msgUNKEY)
                End If
            End If
        Else
            ' Software commands stop once the counter reaches -3. For example, releases starting
            ' from 0 take it to -1, -2 and then -3, after which nothing more is sent until the
            ' button reloads the counter.
            If inPTTTimeoutCntr > -3 Then
                Select Case cboRadio.SelectedIndex
                    Case inYaesu
                        Select Case cboModel.SelectedIndex
                            Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                                msgKEY = y817KEY_1
                                msgUNKEY = y817KEY_0
                                If state Then
                                    TxMsg(msgKEY)
                                Else
                                    TxMsg(msgUNKEY)
                                End If
                            Case inYaesu100, inYaesu890, inYaesu1000
                                msgKEY = y840KEY_1
                                msgUNKEY = y840KEY_0
                                If state Then
                                    TxMsg(msgKEY)
                                Else
                                    TxMsg(msgUNKEY)
                                End If
                            Case Else
                                ' An unlisted Yaesu model sends nothing, and forcing state False
                                ' makes the button below show the unkeyed look.
                                state = False
                        End Select
                    Case inKen, inElecraft
                        msgKEY = New Byte() {&H54, &H58, &H3B}
                        msgUNKEY = New Byte() {&H52, &H58, &H3B}
                        If state Then
                            TxMsg(msgKEY)
                        Else
                            TxMsg(msgUNKEY)
                        End If

                    Case inIcom
                        msgKEY = New Byte() {&HFE, &HFE, inIcomAdrs, &HE0, &H1C, 0, 1, &HFD}
                        msgUNKEY = New Byte() {&HFE, &HFE, inIcomAdrs, &HE0, &H1C, 0, 0, &HFD}
                        If state Then
                            TxMsg(msgKEY)
                        Else
                            TxMsg(msgUNKEY)
                        End If

                End Select
            End If
        End If
        With btnCtrlPTT
            If state Then
                ' Remaining seconds come from integer division of the millisecond counter, so
                ' 30000 shows "PTT | 30s". Keying also stops scanning.
                .Text = "PTT | " & inPTTTimeoutCntr \ 1000 & "s"
                .BackColor = Color.Red
                .ForeColor = Color.White
                SetScanMode(False)
            Else
                ' A release while time remains zeroes the counter. Later releases step it down by
                ' one, and it never goes below -3.
                If inPTTTimeoutCntr > 0 Then
                    inPTTTimeoutCntr = 0
                ElseIf inPTTTimeoutCntr > -3 Then
                    inPTTTimeoutCntr = inPTTTimeoutCntr - 1
                End If
                .Text = "PTT"
                .BackColor = Color.LightGreen
                .ForeColor = Color.Black
            End If
        End With
    End Sub
    Private Sub mnuSoftwarePTT_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSoftwarePTT.Click
        ' The Static flag stops nested entry. The clicked item toggles and the other mode is
        ' cleared, so at most one PTT mode is on before SetCtrlState lays the controls out again.
        Static boMnuStateProcessing As Boolean
        If boMnuStateProcessing Then Exit Sub
        boMnuStateProcessing = True
        mnuSoftwarePTT.Checked = Not mnuSoftwarePTT.Checked
        mnuHardwarePTT.Checked = False
        SetCtrlState(chkOnLine.Checked)
        boMnuStateProcessing = False
    End Sub

    Private Sub mnuHardwarePTT_Click_1(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuHardwarePTT.Click
        ' Same pattern as the software item, with the roles of the two PTT modes swapped.
        Static boMnuStateProcessing As Boolean
        If boMnuStateProcessing Then Exit Sub
        boMnuStateProcessing = True
        mnuHardwarePTT.Checked = Not mnuHardwarePTT.Checked
        mnuSoftwarePTT.Checked = False
        SetCtrlState(chkOnLine.Checked)
        boMnuStateProcessing = False
    End Sub

    Private Sub mnuPTTTimeout_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPTTTimeout.Click
        ' The stored value is in milliseconds, and "/" is floating division, so 2500 is shown as
        ' "2.5".
        txtFreqInput.Text = Trim$(Convert.ToString(inPTTTimeoutMax / 1000))
        txtKeyPadReturnType.Text = "PTTTIMEOUT"
        lblKeyPad.Text = "PTT TIMEOUT (sec)"
        EnableKeyPad()
    End Sub

    Private Sub mnuDXClstrSave2Log_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDXClstrSave2Log.Click
        Dim tempMember As String
        tempMember = lstLog.ValueMember
        lstLog.ValueMember = ""
        ' With no line selected there is nothing to reselect.
        If lstLog.SelectedIndex > -1 Then
            ' When index 0 is selected, stepping back sets -1, which clears the selection, and the
            ' next line restores 0.
            lstLog.SelectedIndex = lstLog.SelectedIndex - 1 '' kludge needed to avoid \r\n remnants
            lstLog.SelectedIndex = lstLog.SelectedIndex + 1 ''
        End If
        lstLog.ValueMember = tempMember
        ' A save happens only when a DX call is set. The SAVEDX_1 or SAVEDX_0 tag records whether
        ' auto lookup was on, and auto lookup is switched off before AddEntry2Log runs.
        If Trim$(stDXCall) <> "" Then
            If mnuDXAutoCallLookup.Checked Then
                txtLogEditReturn.Text = "SAVEDX_1"
                mnuDXAutoCallLookup.Checked = False
            Else
                txtLogEditReturn.Text = "SAVEDX_0"
            End If
            lblName.Text = "DX: " & stDXCall
            AddEntry2Log()
        End If
    End Sub

    Private Sub mnuDXAutoCallLookup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDXAutoCallLookup.Click
        mnuDXAutoCallLookup.Checked = Not mnuDXAutoCallLookup.Checked
        With pnlCallLookUp
            ' When on, the lookup panel is placed at the top-left corner and raised above the
            ' other controls. When off, it is simply hidden.
            If mnuDXAutoCallLookup.Checked = True Then
                .Left = 0
                .Top = 0
                .Visible = True
                .BringToFront()
            Else
                .Visible = False
            End If
        End With
    End Sub

    Private Sub mnuAnnounceCall_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuAnnounceCall.Click
        mnuAnnounceCall.Checked = Not mnuAnnounceCall.Checked
    End Sub

    Private Sub btnLogCallLookup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnLogCallLookup.Click
        stDXCall = txtLogEditCall.Text
        LookupDXCall()
    End Sub

    Private Sub grdLog_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles grdLog.Click
        ' The call is taken from column 1 of the clicked row and uppercased, so a later lookup or
        ' save uses it.
        stDXCall = UCase(Convert.ToString(grdLog(grdLog.CurrentRowIndex, 1)))
    End Sub

    Private Sub btnCallLookupExit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnCallLookupExit.Click
        mnuDXAutoCallLookup.Checked = False
        pnlCallLookUp.Visible = False
    End Sub

    Private Sub mnuCallsignLookup_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCallsignLookup.Click
        Dim gotCall As String
        gotCall = stDXCall
        inpPanel.Enabled = True
        ' The prompt is prefilled with the current DX call. Cancel returns an empty string, which
        ' leaves stDXCall unchanged, and inpPanel is enabled only while the box is open.
        gotCall = InputBox("Enter call to lookup:", "Lookup Call", gotCall)
        inpPanel.Enabled = False
        gotCall = Trim$(UCase(gotCall))
        If gotCall <> "" Then
            stDXCall = gotCall
            LookupDXCall()
        End If
    End Sub

    Private Sub txtLogEditOper_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogEditOper.GotFocus
        ' Free-text log fields hide the keypad, enable inpPanel and select the existing text so
        ' that typing replaces it. The tag, result and contest fields below repeat this.
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditOper.SelectAll()
    End Sub

    Private Sub txtLogEditCntstID_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogEditCntstID.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditCntstID.SelectAll()
    End Sub

    Private Sub txtLogEditSTX_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogEditSTX.GotFocus
        ' Serial numbers are entered through the numeric keypad instead, with inpPanel disabled
        ' and the LOGEDITSTX tag routing the result back.
        inpPanel.Enabled = False
        txtKeyPadReturnType.Text = "LOGEDITSTX"
        txtFreqInput.Text = txtLogEditSTX.Text
        lblKeyPad.Text = "LOG: TX SERIAL #"
        EnableKeyPad()
    End Sub

    Private Sub txtLogEditSRX_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogEditSRX.GotFocus
        ' Same keypad route as the TX serial field, using the LOGEDITSRX tag.
        inpPanel.Enabled = False
        txtKeyPadReturnType.Text = "LOGEDITSRX"
        txtFreqInput.Text = txtLogEditSRX.Text
        lblKeyPad.Text = "LOG: RX SERIAL #"
        EnableKeyPad()
    End Sub

    Private Sub txtLogEditTag1_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogEditTag1.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditTag1.SelectAll()
    End Sub

    Private Sub txtLogEditTag2_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogEditTag2.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditTag2.SelectAll()
    End Sub

    Private Sub txtLogEditTag3_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogEditTag3.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditTag3.SelectAll()
    End Sub

    Private Sub txtLogEditTag4_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogEditTag4.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditTag4.SelectAll()
    End Sub

    Private Sub txtLogEditResult1_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogEditResult1.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditResult1.SelectAll()
    End Sub

    Private Sub txtLogEditResult2_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogEditResult2.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditResult2.SelectAll()
    End Sub

    Private Sub txtLogEditResult3_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogEditResult3.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditResult3.SelectAll()
    End Sub


    Private Sub txtLogEditResult4_GotFocus(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles txtLogEditResult4.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditResult4.SelectAll()
    End Sub

    ''' <summary>
    ''' Acts only in scope scan mode and when not already running. While scanning, it takes the
    ''' center from txtFreq and raises the panel. Once scanning has stopped and the button still
    ''' shows a scope caption, it retunes the radio to the center and moves the panel aside. Either
    ''' way the samples are cleared.
    ''' </summary>
    Private Sub SetScope()
        Static boScopeBusy As Boolean
        Dim freqPanCmd As String, j As Integer
        If boScopeBusy Or cboScanType.SelectedIndex <> inScanScope Then Exit Sub
        boScopeBusy = True
        If inScanning <> 0 Then
            inScopeCntr = 120 '+/- 120 pixels out from center freq
            freqPanCmd = txtFreq.Text
            UnformatFreq(freqPanCmd)
            ' txtFreq must unformat to a whole number. This conversion sits outside the Try block,
            ' so it would throw on anything else.
            lgScopeCenterFreq = Convert.ToInt64(freqPanCmd) 'curscan freq
            Try
                With pnlScope
                    .Left = 0
                    .Top = btnPlayWav.Top
                    .BringToFront()
                End With
                With btnCtrlScan
                    .Text = "SCOPE"
                    .BackColor = Color.Red
                    .ForeColor = Color.White
                End With
            Catch
            End Try

        ElseIf btnCtrlScan.Text <> "Scan" Then
            freqPanCmd = CStr(lgScopeCenterFreq)
            ' Values shorter than seven characters get a leading period before FormatFreq. The
            ' same rule is used in TxScopeFreq.
            If freqPanCmd.Length < 7 Then freqPanCmd = "." & freqPanCmd
            FormatFreq(freqPanCmd)
            TxFreq(freqPanCmd)
            lblName.Text = stDefaultName
            With pnlScope
                ' Moving the panel to x=500 and sending it back takes it out of view without
                ' hiding it.
                .Left = 500
                .SendToBack()
            End With
        End If 'inScanning

        For j = 0 To arScope.Count - 1
            arScope(j) = 0
        Next j
        boScopeBusy = False
    End Sub
    ''' <summary>
    ''' Tunes to the center plus an offset. The offset is (inScopeCntr - 120) \ sliderScale steps of
    ''' the selected resolution. For example, at 1 kHz (index 2) without zoom the scale is 3, and a
    ''' counter of 150 gives 10 steps, or +10000 Hz. With zoom the scale is 9, giving 3 steps, or
    ''' +3000 Hz.
    ''' </summary>
    Private Sub TxScopeFreq()
        Dim inSteps As Integer, lgStep As Long, freqPanCmd As String, sliderScale As Integer
        CalcScopeOffsetFreq(lgStep)
        If btnZoom.Text = "z" Then
            sliderScale = cboSliderRes.SelectedIndex * 4 + 1
        Else
            sliderScale = cboSliderRes.SelectedIndex + 1
        End If
        inSteps = (inScopeCntr - 120) \ sliderScale
        lgStep = lgStep * inSteps
        freqPanCmd = CStr(lgScopeCenterFreq + lgStep)
        If freqPanCmd.Length < 7 Then freqPanCmd = "." & freqPanCmd
        FormatFreq(freqPanCmd)
        lblName.Text = "Scope: " & Trim$(freqPanCmd)

        TxFreq(freqPanCmd)
    End Sub

    ''' <summary>
    ''' Maps the resolution index to a step in Hz. Indexes outside 0 to 18 leave offsetFreq
    ''' unchanged, and both callers pass a fresh Long, which gives a step of 0.
    ''' </summary>
    Private Sub CalcScopeOffsetFreq(ByRef offsetFreq As Long)
        Select Case cboSliderRes.SelectedIndex
            Case 0 '10Hz
                offsetFreq = 10
            Case 1 '100 Hz
                offsetFreq = 100
            Case 2 '1 KHz
                offsetFreq = 1000
            Case 3 '2 KHz
                offsetFreq = 2000
            Case 4 '5 KHz
                offsetFreq = 5000
            Case 5 '6.25 KHz
                offsetFreq = 6250
            Case 6 '8.33 KHz
                offsetFreq = 8330
            Case 7 '9 KHz
                offsetFreq = 9000
            Case 8 '10 kHz
                offsetFreq = 10000
            Case 9 '12.5 kHz
                offsetFreq = 12500
            Case 10 '15 kHz
                offsetFreq = 15000
            Case 11 '20 kHz
                offsetFreq = 20000
            Case 12 '25 kHz
                offsetFreq = 25000
            Case 13 '30 kHz
                offsetFreq = 30000
            Case 14 '50 kHz
                offsetFreq = 50000
            Case 15 '100 kHz
                offsetFreq = 100000
            Case 16 '200 kHz
                offsetFreq = 200000
            Case 17 '500 kHz
                offsetFreq = 500000
            Case 18 '1000 kHz
                offsetFreq = 1000000
        End Select
    End Sub

    Private Sub btnScopeHold_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles btnScopeHold.Click
        With btnScopeHold
            ' The caption is the hold state ("^" means held), and picScope_Paint reads it to draw
            ' red bars.
            If .Text = "-" Then
                .Text = "^"
                .BackColor = Color.Red
            Else
                .Text = "-"
                .BackColor = Color.LightGreen
            End If
        End With
    End Sub

    ''' <summary>
    ''' Recenters the scope on the clicked column, using the same step and scale arithmetic as
    ''' TxScopeFreq. It shifts the stored samples so they stay aligned with their new frequencies,
    ''' clears any value above 15, then retunes.
    ''' </summary>
    Private Sub picScope_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles picScope.Click
        Dim inOffset As Integer, inSteps As Integer, lgStep As Long, freqPanCmd As String, q As Integer
        Dim sliderScale As Integer

        CalcScopeOffsetFreq(lgStep)
        ' Column 120 is the center, so clicking at x=180 gives +60 columns and x=60 gives -60.
        inOffset = picScope.PointToClient(Windows.Forms.Control.MousePosition).X - 120
        If btnZoom.Text = "z" Then
            sliderScale = cboSliderRes.SelectedIndex * 4 + 1
        Else
            sliderScale = cboSliderRes.SelectedIndex + 1
        End If
        inSteps = inOffset \ sliderScale
        lgStep = lgStep * inSteps
        lgScopeCenterFreq = lgScopeCenterFreq + lgStep

        freqPanCmd = CStr(lgScopeCenterFreq)
        FormatFreq(freqPanCmd)

        txtFreq.Text = freqPanCmd
        ' The copy direction keeps unread sources intact. A positive offset reads ahead while
        ' moving upward, and a negative offset reads behind while moving downward. For example,
        ' with +60 the sample at 70 moves to 10. Sources at index 0, at the last index or out of
        ' range become 0.
        If inOffset >= 0 Then
            For q = 10 To 230
                If (q + inOffset) > 0 And (q + inOffset) < (arScope.Count - 1) Then
                    arScope(q) = arScope(q + inOffset)
                Else
                    arScope(q) = 0
                End If
            Next
        Else
            For q = 230 To 10 Step -1
                If (q + inOffset) > 0 And (q + inOffset) < (arScope.Count - 1) Then
                    arScope(q) = arScope(q + inOffset)
                Else
                    arScope(q) = 0
                End If
            Next
        End If
        For q = 0 To arScope.Count - 1
            ' With 4 pixels per unit drawn up from y=64, the cap of 15 keeps bars at 60 pixels or
            ' less.
            If Convert.ToInt32(arScope(q)) > 15 Then arScope(q) = 0
        Next
        inScopeCntr = 120
        TxScopeFreq()
        inScanning = inScanPause \ 2
    End Sub

    ''' <summary>
    ''' Draws each column from 10 to 230 as a vertical line rising from y=64 by four pixels per
    ''' sample unit. Blue is used normally and red while hold is on, and the pen is disposed after
    ''' drawing.
    ''' </summary>
    Private Sub picScope_Paint(ByVal eventSender As System.Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles picScope.Paint
        Dim vertLines As Integer
        Dim myPen As Pen
        Dim myClr As Color
        If btnScopeHold.Text = "^" Then
            myClr = Color.Red
        Else
            myClr = Color.Blue
        End If
        myPen = New Pen(myClr)
        For i As Integer = 10 To 230
            vertLines = Convert.ToInt32(Convert.ToSingle(arScope(i))) * 4
            e.Graphics.DrawLine(myPen, i, 64, i, 64 - vertLines)
        Next i
        myPen.Dispose()
    End Sub

End Class
