' Handles the form's buttons, scroll-bar steppers and hardware keys, and keeps the layout matched
' to the screen. Clicks on the six-button picture strip are mapped to a button number and a
' corner. SetBtnFreq then either tunes the radio from that slot's stored frequency, mode and tone,
' or opens the keypad to store a new frequency. ButtonPressed turns hardware keys into tuning
' steps, memory or band changes, scan toggling or push-to-talk. Several handlers set a Busy flag
' on entry and clear it on exit, so events raised by their own control changes return at once.
Imports System
Imports Microsoft

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The scroll bar acts as a stepper. A click moves Value to 1 or -1, the selected log row moves
    ''' one place and wraps at either end, and Value is put back to 0. For example, with 5 rows and
    ''' row 4 current, a step of 1 selects row 0.
    ''' </summary>
    Private Sub hscLogEditSelect_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles hscLogEditSelect.ValueChanged

        ' Setting Value back to 0 below raises ValueChanged again, and this flag makes that nested
        ' call return without moving the row.
        If boLogSelectBusy Then Exit Sub
        boLogSelectBusy = True

        Select Case hscLogEditSelect.Value
            Case 1
                If grdLog.CurrentRowIndex < (logList.Rows.Count - 1) Then
                    grdLog.CurrentRowIndex += hscLogEditSelect.Value
                    EditLog()
                Else
                    'go to the first row
                    If logList.Rows.Count > 0 Then
                        grdLog.CurrentRowIndex = 0
                        EditLog()
                    End If

                End If
            Case -1
                If grdLog.CurrentRowIndex > 0 Then
                    grdLog.CurrentRowIndex += hscLogEditSelect.Value
                    EditLog()
                Else
                    'goto the last log item
                    If logList.Rows.Count > 0 Then
                        grdLog.CurrentRowIndex = (logList.Rows.Count - 1)
                        EditLog()
                    End If
                End If

        End Select

        ' Value goes back to 0 so the next click in either direction gives 1 or -1 again. The
        ' panel is then left in edit mode with Delete shown.
        hscLogEditSelect.Value = 0
        txtLogEditReturn.Text = "EDIT"
        btnLogEditDelete.Visible = True
        boLogSelectBusy = False

    End Sub

    ''' <summary>
    ''' Toggles the memory-button strip. It is shown over the band combo whenever its Left differs
    ''' from the mode combo's Left. Otherwise it is hidden and parked at 400,15, and the button's
    ''' colours and text mark which state is active.
    ''' </summary>
    Private Sub btnBtnBar_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBtnBar.Click

        With picBtnBar

            ' Image 0 is used for VFO-A and image 1 otherwise, the same pairing SetBtnFreq uses
            ' when it swaps VFOs.
            If btnVFO.Text = "VFO-A" Then
                .Image = ImageList2.Images(0)
            Else
                .Image = ImageList2.Images(1)
            End If

            If .Left <> cboMode.Left Then
                ' Scan mode is switched off each time the strip is shown.
                SetScanMode(False)
                .Left = cboBand.Left
                .Top = cboBand.Top - 4
                .Visible = True
                btnBtnBar.BackColor = Color.Blue
                btnBtnBar.ForeColor = Color.White
                btnBtnBar.Text = "BTN"
                .BringToFront()
            Else
                .Left = 400
                .Top = 15
                .Visible = False
                btnBtnBar.BackColor = Color.LightBlue
                btnBtnBar.ForeColor = Color.Black
                btnBtnBar.Text = "Btn"
                .SendToBack()
            End If

        End With

    End Sub

    ''' <summary>
    ''' Maps a click to one of six columns, each 37 pixels wide: X below 37 is button 1, and X of
    ''' 185 or more is button 6. A click in a column's top-left corner (Y under 10) gives upDown 1,
    ''' one in its bottom-right corner (Y over 22) gives 2, and elsewhere gives 0. Example: X 80, Y
    ''' 5 falls in 74 to 110, so button 3, and 80 is under 84, so upDown 1.
    ''' </summary>
    Private Sub picBtnBar_MouseUp(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles picBtnBar.MouseUp

        Dim picBtn As Integer = 0
        Dim upDown As Integer = 0

        Select Case e.X
            Case Is < 37
                picBtn = 1
                If e.Y < 10 And e.X < 10 Then
                    upDown = 1
                ElseIf e.Y > 22 And e.X > 25 Then
                    upDown = 2
                End If
            Case Is < 74
                picBtn = 2
                If e.Y < 10 And e.X < 47 Then
                    upDown = 1
                ElseIf e.Y > 22 And e.X > 63 Then
                    upDown = 2
                End If
            Case Is < 111
                picBtn = 3
                If e.Y < 10 And e.X < 84 Then
                    upDown = 1
                ElseIf e.Y > 22 And e.X > 99 Then
                    upDown = 2
                End If
            Case Is < 148
                picBtn = 4
                If e.Y < 10 And e.X < 121 Then
                    upDown = 1
                ElseIf e.Y > 22 And e.X > 136 Then
                    upDown = 2
                End If
            Case Is < 185
                picBtn = 5
                If e.Y < 10 And e.X < 158 Then
                    upDown = 1
                ElseIf e.Y > 22 And e.X > 173 Then
                    upDown = 2
                End If
            Case Else
                picBtn = 6
                If e.Y < 10 And e.X < 195 Then
                    upDown = 1
                ElseIf e.Y > 22 And e.X > 209 Then
                    upDown = 2
                End If
        End Select

        ' Every branch sets picBtn to 1 through 6, so SetBtnFreq is always called.
        If picBtn > 0 Then SetBtnFreq(picBtn, upDown)

    End Sub

    ''' <summary>
    ''' The slot arrays are read at index btn + setVfo - 1, which is 0 to 5 for VFO-A and 6 to 11
    ''' for VFO-B. For example, button 3 on VFO-B reads index 8.
    ''' </summary>
    Private Sub SetBtnFreq(ByVal btn As Integer, ByVal upDown As Integer)

        Try

            Dim myFreq As String
            Dim myMode As String
            Dim setVfo As Integer

            If btnVFO.Text = "VFO-B" Then
                setVfo = 6
            Else
                setVfo = 0
            End If

            Select Case upDown

                Case 0

                    'Select the specified btnFreq and change the radio freq.
                    myFreq = btnBarFreq(btn + setVfo - 1)
                    FormatFreq(myFreq)

                    'See if we need to change A to B or B to A
                    Dim tmpToneType As Integer
                    ' Choosing the slot that already matches the displayed frequency flips the VFO
                    ' and loads the same button from the other bank instead. setVfo is switched
                    ' too, so the mode, tone and offset below also come from that bank.
                    If myFreq = txtFreq.Text Then

                        Select Case btnVFO.Text
                            Case "VFO-A"
                                setVfo = 6
                                btnVFO.Text = "VFO-B"
                                btnAB.Text = "A=B"
                                picBtnBar.Image = ImageList2.Images(1)
                            Case "VFO-B"
                                setVfo = 0
                                btnVFO.Text = "VFO-A"
                                btnAB.Text = "B=A"
                                picBtnBar.Image = ImageList2.Images(0)
                        End Select

                        myFreq = btnBarFreq(btn + setVfo - 1)
                        FormatFreq(myFreq)
                        picBtnBar.Refresh()

                    End If

                    ' The band is selected and the frequency is shown and sent before the mode,
                    ' tone and offset are applied.
                    SelectBand(myFreq)
                    txtFreqScroll.Text = myFreq
                    txtFreqScroll.Visible = True
                    TxFreq(myFreq)

                    'Finally set the same mode and tone type for the new freq.
                    myMode = btnBarMode(btn + setVfo - 1)

                    ' Mode is written only when it differs, and only after DelayTime(200).
                    If myMode <> cboMode.Text Then
                        DelayTime(200)
                        cboMode.Text = myMode
                    End If

                    ' Tone type, tone and offset are restored only in FM. Tone type 0 clears both
                    ' tone boxes. Any other type puts the stored tone into whichever of the tone
                    ' or DCS boxes is visible after the type change.
                    If cboMode.Text = "FM" Then
                        tmpToneType = btnBarToneType(btn + setVfo - 1)
                        cboToneType.SelectedIndex = tmpToneType

                        If tmpToneType > 0 Then
                            DelayTime(200)
                            If cboTone.Visible Then
                                cboTone.Text = btnBarTone(btn + setVfo - 1)
                            ElseIf cboDCS.Visible Then
                                cboDCS.Text = btnBarTone(btn + setVfo - 1)
                            End If
                        Else
                            cboDCS.Text = ""
                            cboTone.Text = ""
                        End If

                        DelayTime(200)
                        txtTxOffset.Text = btnBarTxOffset(btn + setVfo - 1)
                        TxOffset(False)
                        DelayTime(200)

                    End If

                ' Corner clicks open the keypad to store a frequency. upDown 1 starts it from the
                ' current display frequency, and 2 starts it from the value already stored in the
                ' slot.
                Case 1, 2

                    'Display the keypad panel with the selected freq for a Set Click
                    If upDown = 1 Then
                        txtFreqInput.Text = txtFreq.Text
                    Else
                        txtFreqInput.Text = btnBarFreq(btn + setVfo - 1)
                    End If

                    ' The return tag is the 1-based slot number and the corner; for example,
                    ' button 3 on VFO-B with upDown 2 gives "9-2".
                    txtKeyPadReturnType.Text = (btn + setVfo) & "-" & upDown
                    lblKeyPad.Text = "SET " & btnVFO.Text & " BUTTON " & btn
                    EnableKeyPad()

            End Select

        Catch

        End Try

    End Sub

    Private Sub btnDXLookupCall_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXLookupCall.Click

        LookupDXCall()

    End Sub

    ''' <summary>
    ''' The Ok button hides the filter panel and saves the settings, the same as closing it with the
    ''' filter toggle.
    ''' </summary>
    Private Sub btnDXFilterExit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXFilterOk.Click

        pnlDXFilter.Visible = False
        SaveIniFile()

    End Sub

    ''' <summary>
    ''' Toggles the DX filter panel, which opens at the form's top-left corner; the settings are
    ''' saved each time it closes this way.
    ''' </summary>
    Private Sub btnDXFilter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXFilter.Click

        With pnlDXFilter
            If Not .Visible Then
                .Left = 1
                .Top = 1
                .Visible = True
                .BringToFront()
            Else
                .Visible = False
                SaveIniFile()
            End If
        End With

    End Sub

    Private Sub btnDXSelectAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXSelectAll.Click

        DXFilterSelect(True)

    End Sub

    Private Sub btnDXClearAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnDXClearAll.Click

        DXFilterSelect(False)

    End Sub

    ''' <summary>
    ''' Sets all fourteen DX band check boxes to the same state, for Select All and Clear All.
    ''' </summary>
    Private Sub DXFilterSelect(ByVal flag As Boolean)

        chkDX160.Checked = flag
        chkDX80.Checked = flag
        chkDX60.Checked = flag
        chkDX40.Checked = flag
        chkDX30.Checked = flag
        chkDX20.Checked = flag
        chkDX17.Checked = flag
        chkDX15.Checked = flag
        chkDX12.Checked = flag
        chkDX10.Checked = flag
        chkDX6.Checked = flag
        chkDX2.Checked = flag
        chkDX220.Checked = flag
        chkDX440.Checked = flag

    End Sub


#Region "Hardware Button Stuff"

    ''' <summary>
    ''' Receives the key code of a registered hot key. Left and right step coarse tuning by
    ''' SmallChange. Up and down step it by LargeChange during the five listed scan types, and
    ''' otherwise step the memory selector. The hardware buttons change band, step coarse tuning
    ''' down, or act as push-to-talk or coarse step up.
    ''' </summary>
    Public Sub ButtonPressed(ByVal button As Integer)

        ' And binds tighter than Or, so a key is handled when the radio is on line, or when Enter
        ' is pressed while the PTT button is hidden.
        If Not (chkOnLine.Checked Or button = KeysHardware.enterBtn And Not btnCtrlPTT.Visible) Then Exit Sub

        'If the mike is active or the MicHome button is pressed then set ptt to false.
        If inPTTTimeoutCntr > 0 Then
            SetPTTState(False)
            Exit Sub
        End If

        Select Case button
            Case KeysHardware.leftBtn
                ' Steps are clamped at 0 and Maximum: with Value 3 and SmallChange 5 the bar goes
                ' to 0 rather than -2.
                If hscCoarse.Value > hscCoarse.SmallChange Then
                    hscCoarse.Value -= hscCoarse.SmallChange
                Else
                    hscCoarse.Value = 0
                End If

            Case KeysHardware.rightBtn
                If hscCoarse.Value < hscCoarse.Maximum - hscCoarse.SmallChange Then
                    hscCoarse.Value += hscCoarse.SmallChange
                Else
                    hscCoarse.Value = hscCoarse.Maximum
                End If

            Case KeysHardware.upBtn

                Select Case cboScanType.SelectedIndex
                    Case inScanBand, inScanRange, inScanBeacon, inScanScope, inScanDXClstr
                        If hscCoarse.Value < hscCoarse.Maximum - hscCoarse.LargeChange Then
                            hscCoarse.Value += hscCoarse.LargeChange
                        Else
                            hscCoarse.Value = hscCoarse.Maximum
                        End If
                    Case Else
                        ' vscMem is nudged like a stepper: up gives -1 and down gives 1.
                        vscMem.Value = -1
                End Select

            Case KeysHardware.downBtn

                Select Case cboScanType.SelectedIndex
                    Case inScanBand, inScanRange, inScanBeacon, inScanScope, inScanDXClstr
                        If hscCoarse.Value > hscCoarse.LargeChange Then
                            hscCoarse.Value -= hscCoarse.LargeChange
                        Else
                            hscCoarse.Value = 0
                        End If
                    Case Else
                        vscMem.Value = 1
                End Select

            Case KeysHardware.enterBtn
                ToggleScanMode()

            Case KeysHardware.hwBtn1
                vscBand.Value = 1

            Case KeysHardware.hwBtn2
                vscBand.Value = -1

            Case KeysHardware.hwBtn3
                If hscCoarse.Value > hscCoarse.LargeChange Then
                    hscCoarse.Value -= hscCoarse.LargeChange
                Else
                    hscCoarse.Value = 0
                End If

            Case KeysHardware.hwBtn4
                ' When the PTT button is shown, this key keys the transmitter if the button reads
                ' PTT, starting the timeout counter from inPTTTimeoutMax, and unkeys it otherwise.
                ' When the button is hidden, the key steps coarse tuning up.
                If btnCtrlPTT.Visible Then
                    'If the btnCtrlPTT button has 'PTT' on it then this is a push to talk device so on the key down set ptt and start the counter.
                    If btnCtrlPTT.Text = "PTT" Then
                        inPTTTimeoutCntr = inPTTTimeoutMax
                        SetPTTState(True)
                    Else
                        SetPTTState(False)
                    End If
                Else
                    If hscCoarse.Value < hscCoarse.Maximum - hscCoarse.LargeChange Then
                        hscCoarse.Value += hscCoarse.LargeChange
                    Else
                        hscCoarse.Value = hscCoarse.Maximum
                    End If
                End If

            ' These codes are accepted but change nothing.
            Case KeysHardware.windows
                Exit Select
            Case KeysHardware.none
                Exit Select

        End Select

    End Sub

#End Region

    Private Sub mnuEnableHdwareBtns_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEnableHdwareBtns.Click
        mnuEnableHdwareBtns.Checked = Not mnuEnableHdwareBtns.Checked
    End Sub

    ''' <summary>
    ''' A form width of exactly 320 gets one fixed layout, and every other width gets the second.
    ''' The Busy flag stops a nested call while controls are being moved.
    ''' </summary>
    Private Sub SetDisplayMode()

        If boSetDisplayModeBusy Then Exit Sub
        boSetDisplayModeBusy = True

        Select Case Me.Width
            Case 320
                btnLock.Left = 230
                btnLock.Top = btnCtrlSave.Top
                btnBtnBar.Left = 268
                btnBtnBar.Top = btnLock.Top
                cboModel.Left = 235
                cboModel.Top = 150 - 20
                cboRadio.Left = 235
                cboRadio.Top = 150
                lblNotes.Left = 233
                lblNotes.Top = 52
                lblNotes.Width = 70
                lblNotes.Height = 57
                grdLog.Width = 322
                grdLog.Height = 118 + 24
                grdList.Width = grdLog.Width
                grdList.Height = grdLog.Height
                pnlCallLookUp.Width = grdLog.Width
                btnCallLookupExit.Left = 295
                lstLog.Width = 306
                lstLog.Height = 120
                chkOnLine.Left = 243
                chkOnLine.Top = 170
                btnCtrlPTT.Left = btnLock.Left
                btnCtrlPTT.Top = lblNotes.Top + lblNotes.Height
                chkKeyOnLine.Left = chkOnLine.Left + 15
                chkKeyOnLine.Top = chkOnLine.Top
            Case Else
                btnLock.Left = 10
                btnLock.Top = 190
                btnBtnBar.Left = 52
                btnBtnBar.Top = 190
                cboModel.Left = 164
                cboModel.Top = 190
                cboRadio.Left = 164
                cboRadio.Top = 210
                lblNotes.Left = 7
                lblNotes.Top = 216
                lblNotes.Width = 155
                lblNotes.Height = 24
                grdLog.Width = 242
                grdLog.Height = 222
                grdList.Width = 242
                grdList.Height = 222
                pnlCallLookUp.Width = 240
                btnCallLookupExit.Left = pnlCallLookUp.Width - btnCallLookupExit.Width
                lstLog.Width = 236
                lstLog.Height = 170
                chkOnLine.Left = 175
                chkOnLine.Top = 249
                btnCtrlPTT.Left = btnBtnBar.Left + btnBtnBar.Width
                btnCtrlPTT.Top = btnBtnBar.Top
        End Select

        ' The height is recorded so that the housekeeping timer reruns the layout only after the
        ' height changes; a width change alone does not trigger it.
        inScrnHeight = Me.Height
        Me.Refresh()

        boSetDisplayModeBusy = False

    End Sub

    ''' <summary>
    ''' Polls for a resize by comparing the form height with the one saved by SetDisplayMode.
    ''' </summary>
    Private Sub tmrHouseKeeping_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrHouseKeeping.Tick

        If boHouseKeepingBusy Then Exit Sub
        boHouseKeepingBusy = True

        If inScrnHeight <> Me.Height Then
            SetDisplayMode()
        End If

        boHouseKeepingBusy = False

    End Sub

    ''' <summary>
    ''' mnuBaud is enabled first so that only type 2 leaves it disabled. Type 0 disables every Blue
    ''' setting and type 1 enables them all. Type 2 enables name, baud and save but not the two
    ''' power settings. Any other index leaves the controls as they were.
    ''' </summary>
    Private Sub cboBTType_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBTType.SelectedIndexChanged

        With Me
            mnuBaud.Enabled = True
            Select Case .cboBTType.SelectedIndex
                Case 0
                    .txtBlueName.Enabled = False
                    .cboBlueBaud.Enabled = False
                    .cboBluePower.Enabled = False
                    .cboBlueTxPwr.Enabled = False
                    .btnBlueSave.Enabled = False
                Case 1
                    .txtBlueName.Enabled = True
                    .cboBlueBaud.Enabled = True
                    .cboBluePower.Enabled = True
                    .cboBlueTxPwr.Enabled = True
                    .btnBlueSave.Enabled = True
                Case 2
                    .txtBlueName.Enabled = True
                    .cboBlueBaud.Enabled = True
                    .cboBluePower.Enabled = False
                    .cboBlueTxPwr.Enabled = False
                    .btnBlueSave.Enabled = True
                    mnuBaud.Enabled = False
            End Select
        End With

    End Sub

End Class
