' Turns a selected DX cluster spot in lstLog into the current call, a radio frequency and a scan
' note, and edits log entries through pnlEditLog. A spot line is parsed into frequency, call and
' note; the call goes to stDXCall and may be spoken or looked up; the frequency may be reformatted
' and passed to FormatFreq, SelectBand and TxFreq. ChkBandPlan chooses a default mode from a
' frequency and sets the tone and offset controls to match. EditLog copies one grdLog row into the
' edit controls, and Apply and OK write them back through UpdateGrdLog after Chk4DupUserTag.
' txtLogEditReturn.Text acts as a mode marker ("ADD", text starting "SAVE", or empty), and the
' busy flags bolScan4DXBusy and boEditLogBusy stop nested runs.
Option Strict On
Option Explicit On
Partial Public Class CTR
    Inherits System.Windows.Forms.Form


    'selects item from lstLog
    Private Sub lstLog_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles lstLog.SelectedIndexChanged
        Dim strCall, strFreq, strNote As String
        Dim intPos1, intPos2 As Int32

        ' Parsing runs only when scanning for DX, when tmrSocDX is stopped, when ValueMember is
        ' empty, or when any auto lookup or announce menu is checked. VB Or does not
        ' short-circuit, so every operand is evaluated.
        If chkDXClstrScan4DX.Checked Or Not tmrSocDX.Enabled Or lstLog.ValueMember = "" Or mnuDXAutoCallLookup.Checked Or mnuAnnounceCall.Checked Or mnuAutoAnnounce.Checked Then
            Try
                btnDXLookupCall.Enabled = False
                Dim strTmp As String
                ' With no selection SelectedIndex is -1, so this read throws and the empty outer
                ' Catch ends the handler with nothing changed.
                strTmp = lstLog.GetItemText(lstLog.Items(lstLog.SelectedIndex))

                'DX Entries
                If Mid(strTmp, 1, 2) = "DX" Then
                    ' Worked example: for "DX de K1AB: 14025.0  W1XY  cq", ": " is found at 11, so
                    ' intPos1 is 13; the next space is at 20, so the frequency is "14025.0".
                    intPos1 = InStr(strTmp, ": ") + 2 'find call

                    'get possible freq
                    intPos2 = InStr(intPos1 + 1, strTmp, " ")
                    ' intPos1 > 3 means ": " was found, since InStr returns 0 otherwise and 0 + 2
                    ' = 2.
                    If intPos1 > 3 And intPos2 > intPos1 Then
                        strFreq = Trim(Mid(strTmp, intPos1, intPos2 - intPos1))
                    End If

                    ' Skipping two characters past the space assumes two spaces before the call;
                    ' in the example intPos1 becomes 22, the next space is at 26, and the call is
                    ' "W1XY".
                    intPos1 = intPos2 + 2
                    intPos2 = InStr(intPos1, strTmp, " ")
                    ' With no space after the call, the call runs to the end of the line.
                    If intPos2 = 0 Then
                        intPos2 = strTmp.Length + 1
                    End If
                    If intPos2 > intPos1 Then
                        strCall = Mid(strTmp, intPos1, intPos2 - intPos1)
                    End If

                    'get note
                    intPos1 = intPos2 + 2
                    intPos2 = strTmp.Length + 1
                    If intPos2 > intPos1 Then
                        strNote = Mid(strTmp, intPos1, intPos2 - intPos1)
                    End If

                    'find and add in continuation line
                    '(lines that do not begin with "DX")
                    If lstLog.SelectedIndex < lstLog.Items.Count - 1 Then
                        strTmp = lstLog.GetItemText(lstLog.Items(lstLog.SelectedIndex + 1))
                        ' The first character of a continuation line is dropped before it is
                        ' appended to the note.
                        If Mid(strTmp, 1, 2) <> "DX" Then strNote = strNote + Mid(strTmp, 2, strTmp.Length)
                    End If

                    'save DX call
                    If Trim(strCall) <> "" Then
                        mnuDXClstrSave2Log.Enabled = True
                        btnDXLookupCall.Enabled = True
                        lblName.Text = "DX: " + strCall
                        lblName.Refresh()
                        ' Pending window messages are processed so the new label text appears
                        ' before the speech and lookup calls below run.
                        System.Windows.Forms.Application.DoEvents()
                        stDXCall = UCase(strCall)
                        If (mnuAnnounceCall.Checked) Then
                            ' stLastDXCallSaid holds the last call spoken, so reselecting the same spot
                            ' does not repeat it unless ValueMember is empty.
                            If (stLastDXCallSaid <> stDXCall) Or (lstLog.ValueMember = "") Then
                                SayTxt("PAUSE")
                                SayTxt(stDXCall)
                                SayTxt("PAUSE")
                                stLastDXCallSaid = stDXCall
                            End If
                        End If

                        'auto dx lookup
                        If mnuDXAutoCallLookup.Checked And tabCtrl.SelectedIndex = 3 And Not pnlEditLog.Visible Then
                            LookupDXCall()
                        End If

                    Else
                        mnuDXClstrSave2Log.Enabled = False
                        stDXCall = ""
                    End If

                    'save frequency
                    If Trim(strFreq) <> "" Then
                        ' And binds tighter than Or, so this reads: scanning for DX, or (off-line
                        ' and auto announce), or an empty ValueMember.
                        If chkDXClstrScan4DX.Checked Or Not chkOnLine.Checked And mnuAutoAnnounce.Checked Or (lstLog.ValueMember = "") Then
                            intPos1 = InStr(strFreq, ".")
                            If intPos1 > 4 Then
                                Try
                                    ' A dot is inserted three digits before the existing one,
                                    ' turning kHz into MHz text: "14025.0" has its dot at 6 and
                                    ' becomes "14.025.0"; "7025.0" becomes "7.025.0".
                                    strFreq = Mid(strFreq, 1, intPos1 - 4) + "." + Mid(strFreq, intPos1 - 3, strFreq.Length)
                                    ' The first dot must be within the first five characters,
                                    ' which allows at most four MHz digits; "144200.0" becomes
                                    ' "144.200.0" and passes.
                                    If InStr(strFreq, ".") <= 5 Then
                                        FormatFreq(strFreq)
                                        'tunes radio if online
                                        Call SelectBand(strFreq)
                                        Call TxFreq(strFreq)
                                        txtFreqScroll.Text = strFreq
                                        txtFreqScroll.Visible = True
                                        txtFreqScroll.Refresh()

                                        'adds in freq if not found
                                        Call ChkCBOHistory(strFreq)
                                    End If
                                Catch
                                    ' A failure in formatting or tuning is reported as a line in
                                    ' lstLog and is not raised.
                                    lstLog.Items.Add(">>ERROR: Freq=" + strFreq)
                                End Try
                            End If
                        End If
                    End If

                    'save note
                    If Trim(strNote) <> "" Then
                        SetScanNote("DX: " + strNote)
                    End If


                Else
                    ' A line that does not start with "DX" clears the current call and disables
                    ' saving it to the log.
                    mnuDXClstrSave2Log.Enabled = False
                    stDXCall = ""
                End If
            Catch
            End Try
        End If

    End Sub

    'checks band plans for default mode
    Private Sub ChkBandPlan(ByVal freq As String)
        ' Picks a default mode for a frequency string from a band table and sets the tone and
        ' offset controls for the resulting mode.
        Dim dblFreq As Double
        Dim strMode As String = ""

        ' Nothing changes when the mode combo is set to take priority, when the radio is off-line,
        ' or when no frequency is given.
        If chkUseCBOMode.Checked Or Not chkOnLine.Checked Or freq = "" Then
            Exit Sub
        End If

        ' Only two digits after the first dot are kept: "14.025.0" gives Mid(..., 1, 5) = "14.02",
        ' which is 14.02 and falls in the first CW range for 14 MHz.
        dblFreq = Val(Mid(freq, 1, InStr(freq, ".") + 2))
        ' Cases are tested in order, so the specific ranges win. A value that falls between them
        ' goes to the final catch-alls, for example 2.5 gives AM and 145.0 gives FM.
        Select Case dblFreq
            Case 0.5 To 1.79
                strMode = "AM"
            Case 1.8 To 1.84
                strMode = "CW"
            Case 1.85 To 2.0
                strMode = "LSB"
            Case 3.5 To 3.74
                strMode = "CW"
            Case 3.75 To 4.0
                strMode = "LSB"
            Case 5.3 To 5.5
                strMode = "USB"
            Case 7.0 To 7.14
                strMode = "CW"
            Case 7.15 To 7.3
                strMode = "LSB"
            Case 10.1 To 10.15
                strMode = "CW"
            Case 14.0 To 14.14
                strMode = "CW"
            Case 14.15 To 14.35
                strMode = "USB"
            Case 18.06 To 18.1
                strMode = "CW"
            Case 18.11 To 18.16
                strMode = "USB"
            Case 21.0 To 21.19
                strMode = "CW"
            Case 21.2 To 21.45
                strMode = "USB"
            Case 24.89 To 24.92
                strMode = "CW"
            Case 24.93 To 24.99
                strMode = "USB"
            Case 28.0 To 28.29
                strMode = "CW"
            Case 28.3 To 29.59
                strMode = "USB"
            Case 29.6 To 29.7
                strMode = "FM"
            Case 50.0 To 50.09
                strMode = "CW"
            Case 50.1 To 50.29
                strMode = "USB"
            Case 50.3 To 50.59
                strMode = "AM"
            Case 50.6 To 51.09
                strMode = "USB"
            Case 51.1 To 75.99
                strMode = "FM"
            Case 76.0 To 107.99
                strMode = "FMW"
            Case 108.0 To 135.99
                strMode = "AM"
            Case 136.0 To 143.99
                strMode = "FM"
            Case 144.0 To 144.09
                strMode = "CW"
            Case 144.1 To 144.26
                strMode = "USB"
            Case Is < 30.0
                strMode = "AM"
            Case Is >= 30.0
                strMode = "FM"
        End Select

        'tunes radio if new freq
        If strMode <> "" And Not strMode = cboMode.Text Then
            txtFreqScroll.Text = freq
            txtFreq.Text = freq
            cboMode.Text = strMode
        End If

        'hide/show tone information
        If cboMode.Text = "FM" Then
            cboToneType.Visible = True

            'hide/show DCS/TRF options
            If InStr(cboToneType.Text, "DCS") > 0 Then
                cboTone.Visible = False
                cboDCS.Visible = True
            Else
                cboDCS.Visible = False
                cboTone.Visible = True
            End If

            'show Frequency Offset option
            If cboRadio.SelectedIndex <> inKen And cboRadio.SelectedIndex <> inElecraft Then
                ' The offset box is hidden for inKen, for inElecraft, and for inYaesu when the
                ' model is inYaesu100 or inYaesu757; every other radio in FM shows it.
                If Not (cboRadio.SelectedIndex = inYaesu And (cboModel.SelectedIndex = inYaesu100 Or cboModel.SelectedIndex = inYaesu757)) Then
                    txtTxOffset.Visible = True
                    lblTxOffset.Visible = True
                Else
                    txtTxOffset.Visible = False
                    lblTxOffset.Visible = False
                End If
            Else
                txtTxOffset.Visible = False
                lblTxOffset.Visible = False
            End If
        Else
            ' Any mode other than FM hides all tone and offset controls.
            cboTone.Visible = False
            cboDCS.Visible = False
            cboToneType.Visible = False
            txtTxOffset.Visible = False
            lblTxOffset.Visible = False
        End If

    End Sub

    'enables connecting when an address is selected
    Private Sub cboDXClstrAdrs_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDXClstrAdrs.SelectedIndexChanged
        If cboDXClstrAdrs.SelectedIndex > -1 Then
            btnDXClstrConn.Enabled = True
        Else
            btnDXClstrConn.Enabled = False
        End If
    End Sub

    'shows the input panel
    Private Sub txtCall_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCall.GotFocus
        inpPanel.Enabled = True
    End Sub

    'shows the input panel and moves to the end of the text
    Private Sub txtDXClstrTxData_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDXClstrTxData.GotFocus
        inpPanel.Enabled = True
        txtDXClstrTxData.SelectionStart = txtDXClstrTxData.TextLength
    End Sub

    'copies the selected command into the send box
    Private Sub cboDXClstrTxData_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDXClstrTxData.SelectedIndexChanged
        txtDXClstrTxData.Text = Convert.ToString(cboDXClstrTxData.SelectedItem)
        inpPanel.Enabled = True
    End Sub

    'enables saving DX data to log files
    Private Sub mnuSaveDX2Log_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveDX2Log.Click
        Dim bolState As Boolean

        bolState = mnuSaveDX2Log.Checked
        ' An unchecked menu leads to SaveDXLogFile. A checked one is unchecked here and the list
        ' background goes back to white.
        If Not bolState Then
            Call SaveDXLogFile()
        Else
            mnuSaveDX2Log.Checked = False
            lstLog.BackColor = Drawing.Color.White
        End If
    End Sub

    'toggles radio diagnostics display
    Private Sub mnuRadioDiagnostics_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuRadioDiagnostics.Click
        mnuRadioDiagnostics.Checked = Not mnuRadioDiagnostics.Checked

        If mnuRadioDiagnostics.Checked Then
            ' Turning diagnostics on with an empty list runs the clear button's handler first.
            If lstLog.Items.Count = 0 Then
                btnDXClstrClr_Click(sender, e)
            End If
        End If
    End Sub

    'sets scan button when scanning dx Clstr
    Private Sub chkDXClstrScan4DX_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkDXClstrScan4DX.CheckedChanged
        ' Only checking the box starts the DX scan. Setting cboScanType below raises its handler,
        ' which unchecks this box and raises this event again; the busy flag stops that nested pass.
        If chkDXClstrScan4DX.Checked And Not bolScan4DXBusy Then
            bolScan4DXBusy = True
            ' The input panel is disabled before the scan starts. cboScanType's handler, raised by
            ' the next line, calls SetScanMode(False), which runs before the SetScanMode(True)
            ' below.
            inpPanel.Enabled = False
            cboScanType.SelectedIndex = inScanDXClstr
            Call SetScanMode(True)
            bolScan4DXBusy = False
        End If
    End Sub

    'adds to list of DX Clstr addresses
    Private Sub mnuDXClstrAddAdrs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDXClstrAddAdrs.Click
        Dim strItem As String

        inpPanel.Enabled = True
        strItem = InputBox("Add a new DX Cluster address...", "New Address")
        ' InputBox returns an empty string on Cancel, so nothing is added.
        If strItem.Length > 0 Then
            Try
                cboDXClstrAdrs.Items.Add(strItem)
                ' Selecting the new entry raises cboDXClstrAdrs_SelectedIndexChanged, which
                ' enables the connect button.
                cboDXClstrAdrs.SelectedIndex = cboDXClstrAdrs.Items.Count - 1
            Catch
            End Try
        End If
        inpPanel.Enabled = False
    End Sub

    'edits the address list
    Private Sub mnuDXClstrEditAdrs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDXClstrEditAdrs.Click
        Dim strTmp, strItem As String
        Dim intIdx As Integer

        inpPanel.Enabled = True
        strTmp = Convert.ToString(cboDXClstrAdrs.SelectedItem)
        intIdx = cboDXClstrAdrs.SelectedIndex
        strItem = InputBox("Edit DX Cluster address...", "Edit Address", strTmp)
        If strItem.Length > 0 Then
            Try
                ' With no address selected, SelectedIndex is -1, so this assignment throws and the
                ' empty Catch leaves the list unchanged.
                cboDXClstrAdrs.Items.Item(cboDXClstrAdrs.SelectedIndex) = strItem
                ' Replacing the item can reset the selection, so the saved index is selected
                ' again.
                cboDXClstrAdrs.SelectedIndex = intIdx
            Catch
            End Try
        End If
        inpPanel.Enabled = False
    End Sub

    'deletes from the address list
    Private Sub mnuDXClstrDelAdrs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDXClstrDelAdrs.Click
        Dim intIdx As Integer
        Dim strAdrs As String
        Dim msg As MsgBoxResult

        intIdx = cboDXClstrAdrs.SelectedIndex
        strAdrs = cboDXClstrAdrs.Text
        If intIdx > -1 Then
            msg = MsgBox("Delete " + strAdrs + "?", MsgBoxStyle.YesNo, "Delete Address Entry")
            If msg = MsgBoxResult.Yes Then
                cboDXClstrAdrs.Items.Remove(cboDXClstrAdrs.Items(cboDXClstrAdrs.SelectedIndex))

                ' After a removal the same index now points at the next entry; if the last entry
                ' was removed the selection wraps to 0. For example, deleting index 2 of three
                ' leaves two entries and selects 0. An emptied list keeps no selection.
                If intIdx <= cboDXClstrAdrs.Items.Count - 1 Then
                    cboDXClstrAdrs.SelectedIndex = intIdx
                ElseIf cboDXClstrAdrs.Items.Count > 0 Then
                    cboDXClstrAdrs.SelectedIndex = 0
                End If
            End If
        End If

    End Sub

    'changes scanning mode from edit scan mode
    Private Sub cboScanType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboScanType.SelectedIndexChanged
        Dim pnlC As Panel

        ' Any change of scan type first cancels a DX cluster scan and leaves scan mode.
        chkDXClstrScan4DX.Checked = False
        Call SetScanMode(False)

        Select Case cboScanType.SelectedIndex
            Case inScanRangeEdit
                pnlC = pnlScanRange
                ' The current range is copied to the Old boxes so the range panel has the previous
                ' values to go back to.
                txtScanOldStart.Text = txtScanStart.Text
                txtScanOldEnd.Text = txtScanEnd.Text
                pnlC.Top = txtFreq.Top
                pnlC.Left = txtFreq.Left
                pnlC.Visible = True
                pnlC.BringToFront()
                pnlC = Nothing

                ' The combo is switched from the edit entry to the range scan, which raises this
                ' handler again with the new index.
                cboScanType.SelectedIndex = inScanRange

        End Select

    End Sub

    'close program
    Private Sub mnuCtrlExit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCtrlExit.Click
        ' The program will not close while either port is on-line.
        If chkOnLine.Checked Or chkKeyOnLine.Checked Then
            MsgBox("You must go off-line before you can exit the program.", MsgBoxStyle.OKOnly, "Comm On-Line")
        Else
            Dim fail As Boolean
            Call CloseProgram(fail)
            ' Application.Exit runs only when fail is still False after CloseProgram.
            If Not fail Then Application.Exit()
        End If
    End Sub

    'loads the dx log
    Private Sub mnuLoadDxLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLoadDXLog.Click
        Call OpenDXLogFile()
    End Sub

    'sets Icom address
    Private Sub mnuIcomAdrs_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuIcomAdrs.Click

        Dim intAdrs As Integer
        Dim strTemp, strAdrs As String
        ' The stored address is shown as two hex digits: 7 becomes "07" and 94 becomes "5E".
        strAdrs = Hex(inIcomAdrs)

        If strAdrs.Length < 2 Then strAdrs = "0" + strAdrs

        inpPanel.Enabled = True
        strTemp = InputBox("Enter the Icom Radio Address...", "Icom Address", strAdrs)
        If strTemp.Length > 0 Then
            Try
                ' Text that is not valid hex throws and is set to 0, which the range check below
                ' rejects; "A4" gives 164.
                intAdrs = CInt("&h" & strTemp)
            Catch
                intAdrs = 0
            End Try
            ' Only 1 to 255 fit in the byte address, so 0 and larger values are refused.
            If intAdrs > 0 And intAdrs < 256 Then
                inIcomAdrs = Convert.ToByte(intAdrs)
                mnuIcomAdrs.Text = "Icom Adrs=" + UCase(strTemp)
                Call SaveIniFile()
            Else
                MsgBox("Icom Addresses must be in HEX between 1 and FF." + vbCr + "Icom Address not changed.", MsgBoxStyle.OKOnly, "Address Error")
            End If
        End If
        inpPanel.Enabled = False
    End Sub

    'toggles adding white space between markers
    Private Sub mnuDXClstrAddWhiteSpace_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuDXClstrAddWhiteSpace.Click
        mnuDXClstrAddWhiteSpace.Checked = Not mnuDXClstrAddWhiteSpace.Checked
        Call SaveIniFile()
    End Sub

    'adds an entry to the log
    Private Sub mnuLogAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogAdd.Click
        ' The "ADD" marker tells AddEntry2Log how the edit should proceed.
        txtLogEditReturn.Text = "ADD"
        Call AddEntry2Log()
    End Sub

    'edits an entry into the log using the editing tab
    Private Sub mnuLogEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogEdit.Click
        ' A second request while the edit panel is open is ignored.
        If Not pnlEditLog.Visible Then
            txtLogEditReturn.Text = ""
            btnLogEditDelete.Visible = True
            Call EditLog()
        End If
    End Sub

    'deletes current log entry
    Private Sub mnuLogDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuLogDelete.Click
        Call DeleteLogEntry()
    End Sub

    ''' <summary>
    ''' Opens pnlEditLog on the log tab and fills every edit control from one grdLog row. Markers
    ''' starting "SAVECTRL" or "SAVEKEY" choose the last logList row; any other marker chooses the
    ''' grid's current row.
    ''' </summary>
    Private Sub EditLog()
        Dim i As Int32
        Dim DG As DataGrid
        Dim pnlC As Panel
        Dim tabC As TabControl

        If Mid(txtLogEditReturn.Text, 1, 8) = "SAVECTRL" Or Mid(txtLogEditReturn.Text, 1, 7) = "SAVEKEY" Then
            ' The row index is worked out before the busy check, so a blocked call changes
            ' nothing.
            i = logList.Rows.Count - 1
        Else
            i = grdLog.CurrentRowIndex
        End If

        ' boEditLogBusy blocks a nested run; the Catch below lets it always be cleared at the end.
        If boEditLogBusy Then Exit Sub
        boEditLogBusy = True
        tabCtrl.SelectedTab = tabLog
        pnlC = pnlEditLog
        pnlC.Top = 19
        pnlC.Left = 0
        pnlC.Visible = True
        pnlC.BringToFront()
        pnlC = Nothing

        'selects the control page
        tabC = tabLogEdit
        tabC.SelectedIndex = 0
        tabC = Nothing

        'fills in the control boxes from the grid
        Try
            DG = Me.grdLog
            ' Grid columns 0 to 20 map in order to date, call, frequency, mode, power, RST sent
            ' and received, name, QTH, notes, the two QSL flags, band, operator, contest ID, STX,
            ' SRX and the four result fields.
            txtLogEditDate.Text = Convert.ToString(DG.Item(i, 0))
            txtLogEditCall.Text = Convert.ToString(DG.Item(i, 1))
            txtLogEditFreq.Text = Convert.ToString(DG.Item(i, 2))
            cboLogEditMode.Text = Convert.ToString(DG.Item(i, 3))
            txtLogEditPwr.Text = Convert.ToString(DG.Item(i, 4))
            TxtLogEditRSTS.Text = Convert.ToString(DG.Item(i, 5))
            txtLogEditRSTR.Text = Convert.ToString(DG.Item(i, 6))
            txtLogEditName.Text = Convert.ToString(DG.Item(i, 7))
            txtLogEditQTH.Text = Convert.ToString(DG.Item(i, 8))
            txtLogEditNotes.Text = Convert.ToString(DG.Item(i, 9))
            ' Only the text "YES", in any case, counts as a QSL flag.
            If UCase(Convert.ToString(DG.Item(i, 10))) = "YES" Then
                chkQSLS.Checked = True
            Else
                chkQSLS.Checked = False
            End If
            If UCase(Convert.ToString(DG.Item(i, 11))) = "YES" Then
                chkQSLR.Checked = True
            Else
                chkQSLR.Checked = False
            End If
            cboLogEditBand.Text = Convert.ToString(DG.Item(i, 12))
            txtLogEditOper.Text = Convert.ToString(DG.Item(i, 13))
            txtLogEditCntstID.Text = Convert.ToString(DG.Item(i, 14))
            txtLogEditSTX.Text = Convert.ToString(DG.Item(i, 15))
            txtLogEditSRX.Text = Convert.ToString(DG.Item(i, 16))
            txtLogEditResult1.Text = Convert.ToString(DG.Item(i, 17))
            txtLogEditResult2.Text = Convert.ToString(DG.Item(i, 18))
            txtLogEditResult3.Text = Convert.ToString(DG.Item(i, 19))
            txtLogEditResult4.Text = Convert.ToString(DG.Item(i, 20))
            ' Rows are shown counting from 1, so index 2 of 10 reads "Entry 3/10".
            lblLogEditEntryNum.Text = "Entry " + CStr(i + 1) + "/" + _
                    CStr(logList.Rows.Count) + "  "

            ' sets up the edit controls
            If Mid(txtLogEditReturn.Text, 1, 4) = "SAVE" Then
                btnLogEditHold.Visible = True
                hscLogEditSelect.Visible = False
            Else
                btnLogEditHold.Visible = False
                hscLogEditSelect.Visible = True
            End If

            txtLogEditCall.Focus()
            DG = Nothing

        Catch

        End Try
        ' The flag is cleared whether or not the grid reads threw.
        boEditLogBusy = False
    End Sub

    'writes the edit variables back to the log
    Private Sub btnLogEditApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogEditApply.Click
        Dim dupEntry As Boolean = False

        ' A duplicate user tag stops the apply, so neither the grid nor the current row changes.
        Call Chk4DupUserTag(dupEntry)
        If dupEntry Then Exit Sub

        Call UpdateGrdLog()
        ' On the last row, Apply adds a new entry and switches to ADD mode with an empty call. On
        ' any other row it moves down one row and reloads the edit controls through EditLog.
        If grdLog.CurrentRowIndex = logList.Rows.Count - 1 Then
            Dim intRows As Integer = logList.Rows.Count
            Call AddEntry2Log()
            ' The demo limit can refuse the new row; the entry shown then stays as it is.
            If logList.Rows.Count = intRows Then Exit Sub
            txtLogEditReturn.Text = "ADD"

            txtLogEditCall.Text = ""
            stDXCall = ""
        Else
            ' The grid row moves before EditLog runs, because EditLog reads
            ' grdLog.CurrentRowIndex.
            grdLog.CurrentRowIndex = grdLog.CurrentRowIndex + 1
            Call EditLog()
        End If

    End Sub

    'closes current entry
    Private Sub btnLogEditOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogEditOK.Click
        Dim dupEntry As Boolean
        Call Chk4DupUserTag(dupEntry)
        If dupEntry Then Exit Sub

        ' The call is kept in stDXCall before the panel closes, so the logged call stays the
        ' current DX call.
        stDXCall = txtLogEditCall.Text
        Call UpdateGrdLog()

        pnlEditLog.Visible = False
        Call DisableKeyPad()
        inpPanel.Enabled = False

        ' The marker is cleared so the next EditLog reads the grid's current row again.
        txtLogEditReturn.Text = ""
    End Sub


End Class
