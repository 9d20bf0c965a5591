' Runs the full-screen panel that edits one row of the frequency list grid (grdList, backed by
' freqList), along with the list menu commands and memory stepping from the vertical scroller.
' EditList fills the panel from the current row. UpdateGrdList writes the panel back into columns
' 1 to 9 and marks the list as modified. The Apply, OK and Cancel buttons use the mode held in
' txtEditReturn (ADD, SAVE, EDIT or empty) to decide whether to discard the row and whether to
' return to the control tab. A name beginning with "*" marks a row as selected for priority
' scanning. SetListSel maintains that prefix and vscMem_ValueChanged searches for it.
Option Strict Off
Option Explicit On
Imports SerialNet
Imports Microsoft.VisualBasic.Compatibility
Imports System.Math
Imports Microsoft.WindowsCE.Forms
Imports System.Convert
Imports System.IO.Ports
Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " List Control "

    ''' <summary>
    ''' Loads the current grid row into the edit panel, resetting every field first so a blank cell
    ''' cannot leave a value from the previous row. Grid columns are read as 1 name, 2 Rx frequency,
    ''' 3 mode, 4 shift sign, 5 offset, 6 tone type, 7 tone or DCS code, 8 filter, 9 notes.
    ''' </summary>
    Private Sub EditList()
        ' The static flag stops re-entry. Setting cboEditListHeader.Text below can raise its
        ' SelectedIndexChanged handler, which calls EditList again, and that nested call returns
        ' at once.
        Static inEditList As Boolean
        Dim row As Integer = grdList.CurrentRowIndex

        If inEditList = True Then Exit Sub
        inEditList = True
        Dim i As Integer
        Dim stShift As String
        With pnlEditList
            .Top = 0
            .Left = 0
            .Visible = True
            .BringToFront()
        End With

        ' Update Mode
        With cboListRxMode
            .Items.Clear()
            ' Copies the main mode combo's items so the list editor offers the same modes.
            For i = 0 To cboMode.Items.Count - 1
                .Items.Add(cboMode.Items(i))
            Next
        End With

        ' Update Header combo
        cboEditListHeader.Items.Clear()
        ' Builds one header entry per list row, numbered from 1; row 0 named "* Air" becomes "M#1:
        ' * Air". The header index therefore equals the grid row index.
        For i = 0 To freqList.Rows.Count - 1
            cboEditListHeader.Items.Add("M#" & CStr(i + 1) & ": " & Trim(Convert.ToString(grdList(i, 1))))
        Next
        ' row must be a valid index here. mnuListEdit calls this only when the list has at least
        ' one row, and AddFreq2List has just added one; btnCtrlEdit_Click does not check.
        cboEditListHeader.Text = Convert.ToString(cboEditListHeader.Items(row))
        ' The DCS combo is placed exactly over the tone combo, and only one of the two is visible
        ' at a time.
        cboListDCS.Left = cboListTone.Left
        cboListDCS.Top = cboListTone.Top

        txtListName.Text = ""
        chkListPriority.Checked = False
        txtListRxFreq.Text = ""
        cboListRxMode.SelectedIndex = 0
        txtListOffset.Text = ""
        cboListToneType.SelectedIndex = 0
        cboListTone.SelectedIndex = 0
        cboListDCS.SelectedIndex = 0
        cboListFilter.Text = ""
        txtListNotes.Text = ""

        With grdList
            ' Get existing values
            txtListName.Text = Convert.ToString(.Item(row, 1))
            ' A leading "*" after trimming marks a priority (selected) entry, so the checkbox
            ' mirrors the name prefix.
            If (InStr(Trim(txtListName.Text), "*", CompareMethod.Binary) = 1) _
            Then chkListPriority.Checked = True Else chkListPriority.Checked = False
            txtListRxFreq.Text = Convert.ToString(.Item(row, 2))
            cboListRxMode.Text = Convert.ToString(.Item(row, 3))
            ' An empty mode cell defaults to LSB.
            If cboListRxMode.Text.Length = 0 Then cboListRxMode.Text = "LSB"

            ' Tone and offset controls apply only to modes whose text starts with FM,
            ' case-insensitive; "fm" matches, "NFM" does not.
            If InStr(UCase(cboListRxMode.Text), "FM") = 1 Then
                stShift = Convert.ToString(.Item(row, 4))
                ' Column 4 holds only the sign and column 5 the magnitude, so "+" and "0.6"
                ' display as "+0.6". Any other sign value leaves the offset blank.
                If stShift = "+" OrElse stShift = "-" Then _
                txtListOffset.Text = Convert.ToString(.Item(row, 4)) & _
                    Convert.ToString(.Item(row, 5)) Else txtListOffset.Text = ""

                ' The offset controls are hidden when the selected radio is inKen or inElecraft,
                ' and shown for every other radio.
                If cboRadio.SelectedIndex <> inKen And cboRadio.SelectedIndex <> inElecraft Then
                    lblListOffset.Visible = True
                    txtListOffset.Visible = True
                Else
                    lblListOffset.Visible = False
                    txtListOffset.Visible = False
                End If

                cboListToneType.Visible = True
                lblListTnType.Visible = True

                cboListToneType.Text = Convert.ToString(.Item(row, 6))
                ' Any tone type containing "ENC", or exactly "TONE", shows the tone combo. "DCS"
                ' shows the code combo. Anything else clears and hides both.
                If InStr(UCase(cboListToneType.Text), "ENC") > 0 Or UCase(cboListToneType.Text) = "TONE" Then
                    cboListTone.Text = Convert.ToString(.Item(row, 7))
                    cboListTone.Visible = True
                    cboListDCS.Visible = False
                    lblListTnCode.Visible = True
                    lblListTnCode.Text = "Tone:"
                ElseIf UCase(cboListToneType.Text) = "DCS" Then
                    cboListDCS.Text = Convert.ToString(.Item(row, 7))
                    cboListTone.Visible = False
                    cboListDCS.Visible = True
                    lblListTnCode.Visible = True
                    lblListTnCode.Text = "Code:"
                Else
                    cboListTone.Text = ""
                    cboListDCS.Text = ""
                    cboListTone.Visible = False
                    cboListDCS.Visible = False
                    lblListTnCode.Visible = False
                End If

            Else
                cboListToneType.Visible = False
                lblListTnType.Visible = False
                lblListTnCode.Visible = False
                cboListDCS.Visible = False
                cboListTone.Visible = False
            End If
            ' An empty filter cell defaults to "2.8".
            cboListFilter.Text = Convert.ToString(.Item(row, 8))
            If cboListFilter.Text.Length = 0 Then cboListFilter.Text = "2.8"
            txtListNotes.Text = Convert.ToString(.Item(row, 9))
            txtListName.Focus()
        End With

        inEditList = False
    End Sub

    Private Sub pnlEditList_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles pnlEditList.GotFocus
        ' Focus on the panel itself turns off the on-screen text input panel.
        inpPanel.Enabled = False
    End Sub

    ' List Name
    Private Sub txtListName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtListName.GotFocus
        ' Free-text fields (name and notes) use the system input panel rather than the numeric
        ' keypad.
        DisableKeyPad()
        inpPanel.Enabled = True
    End Sub

    ' List Rx Freq
    Private Sub txtListRxFreq_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtListRxFreq.GotFocus
        ' Frequency entry goes through the numeric keypad. The keypad is seeded with the current
        ' text, tagged LISTRXFREQ and captioned before it is enabled.
        inpPanel.Enabled = False
        txtFreqInput.Text = txtListRxFreq.Text
        txtKeyPadReturnType.Text = "LISTRXFREQ"
        lblKeyPad.Text = "LIST: FREQUENCY"
        EnableKeyPad()
    End Sub

    Private Sub cboListRxMode_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboListRxMode.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = False
    End Sub

    Private Sub txtListOffset_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtListOffset.GotFocus
        inpPanel.Enabled = False
        ' The offset text is passed through ChkDecimalFormat before seeding the keypad. If that
        ' fails, the keypad starts empty instead of raising an error from a focus event.
        Try
            Dim tstOffset As String = txtListOffset.Text
            ChkDecimalFormat(tstOffset)
            txtFreqInput.Text = tstOffset
        Catch
            txtFreqInput.Text = ""
        End Try

        txtKeyPadReturnType.Text = "LISTOFFSET"
        lblKeyPad.Text = "LIST: TX OFFSET"
        EnableKeyPad()

    End Sub

    Private Sub cboListToneType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboListToneType.SelectedIndexChanged
        DisableKeyPad()
        inpPanel.Enabled = False
        ' The index order is assumed to be 0 none, 1 and 2 tone encode variants, 3 DCS. Any other
        ' index leaves visibility unchanged.
        Select Case cboListToneType.SelectedIndex
            Case 0 ' None
                cboListTone.Visible = False
                cboListDCS.Visible = False
                lblListTnCode.Visible = False
            Case 1, 2 ' Encode
                cboListTone.Visible = True
                cboListDCS.Visible = False
                lblListTnCode.Visible = True
                lblListTnCode.Text = "Tone:"
            Case 3 ' DCS
                cboListTone.Visible = False
                cboListDCS.Visible = True
                lblListTnCode.Visible = True
                lblListTnCode.Text = "Code:"
        End Select
    End Sub

    Private Sub cboListToneType_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboListToneType.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = False
    End Sub

    Private Sub cboListTone_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboListTone.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = False
    End Sub

    Private Sub cboListDCS_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboListDCS.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = False
    End Sub

    Private Sub cboListFilter_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboListFilter.SelectedIndexChanged
        DisableKeyPad()
        inpPanel.Enabled = False
    End Sub

    Private Sub txtListNotes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles txtListNotes.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
    End Sub
    ''' <summary>
    ''' Cancel acts on the editor's mode. In ADD and SAVE the row in progress is the current row: it
    ''' is deleted and the cursor moves to the last remaining row. SAVE and EDIT also return to the
    ''' control tab. An empty mode, as set by mnuListEdit, only hides the panel.
    ''' </summary>
    Private Sub btnListEditCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnListEditCancel.Click
        Select Case UCase(txtEditReturn.Text)
            Case "ADD"
                freqList.Rows(grdList.CurrentRowIndex).Delete()
                grdList.CurrentRowIndex = freqList.Rows.Count - 1
            Case "SAVE"
                tabCtrl.SelectedTab = tabControl
                freqList.Rows(grdList.CurrentRowIndex).Delete()
                grdList.CurrentRowIndex = freqList.Rows.Count - 1
            Case "EDIT"
                tabCtrl.SelectedTab = tabControl
        End Select

        pnlEditList.Visible = False

        DisableKeyPad()
        inpPanel.Enabled = False
    End Sub

    Private Sub mnuListAdd_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnuListAdd.Click
        AddFreq2List(0)
    End Sub

    Private Sub mnuListDel_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnuListDel.Click
        ' Deletion is refused below two rows, so the list never becomes empty.
        If freqList.Rows.Count < 2 Then
            MsgBox("The list must contain at least one entry.", 0 Or 0, "List")
            Exit Sub
        End If
        Dim row As Integer = grdList.CurrentRowIndex
        Dim rows As DataRowCollection
        Dim drow As DataRow
        Dim i As Integer
        Dim Response As Microsoft.VisualBasic.MsgBoxResult
        Try
            ' The memory number shown is the zero-based row index plus 1.
            Response = MsgBox("Are you sure you want to delete Memory #" & _
                 CStr(grdList.CurrentRowIndex + 1) & "?", MsgBoxStyle.YesNo, "Delete Row")

            If Response = MsgBoxResult.Yes Then ' User chose Yes.
                ' Obtain a reference to the collection
                rows = freqList.Rows
                drow = rows(grdList.CurrentRowIndex)
                rows.Remove(drow)
                ' The grid is hidden while column 0 is renumbered 1..n to close the gap left by
                ' the removed row.
                grdList.Visible = False
                For i = 0 To freqList.Rows.Count - 1
                    grdList(i, 0) = i + 1
                Next
                grdList.Visible = True
                lblListModified.Visible = True
                boListModified = True
            End If

            ' The cursor stays at the same index when it still exists; otherwise it moves to the
            ' new last row. Deleting row 4 of 5 leaves 4 rows, so the cursor goes to row 3.
            If (row <= freqList.Rows.Count - 1) Then
                grdList.CurrentRowIndex = row
            Else
                grdList.CurrentRowIndex = freqList.Rows.Count - 1
            End If
        Catch
        End Try
        grdList.Focus()
    End Sub

    Private Sub mnuListEdit_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnuListEdit.Click
        If freqList.Rows.Count > 0 Then
            ' Clearing the mode means Cancel and OK will neither delete the row nor switch tabs.
            txtEditReturn.Text = ""
            EditList()
        Else
            MsgBox("There are not List entries to edit.", 0 Or 0, "List Empty")
        End If
    End Sub

    Private Sub mnuListToggleSel_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnuListToggleSel.Click
        ' Action 1 toggles the "*" prefix on the current row only.
        SetListSel(1, grdList.CurrentRowIndex)
        lblListModified.Visible = True
        boListModified = True
    End Sub

    Private Sub mnuListSelAll_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnuListSelAll.Click
        ' row is never assigned, so it stays 0 and the cursor moves to the first row after the
        ' pass.
        Dim i, row As Integer
        grdList.Visible = False
        For i = 0 To freqList.Rows.Count - 1
            ' Action -1 adds the prefix only where it is missing, so rows that are already
            ' selected are not double-starred.
            SetListSel(-1, i)
        Next
        lblListModified.Visible = True
        boListModified = True
        grdList.CurrentRowIndex = row
        grdList.Visible = True
    End Sub

    Private Sub mnuListUnSel_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnuListUnSel.Click
        Dim i, row As Integer

        grdList.Visible = False
        For i = 0 To freqList.Rows.Count - 1
            ' Action 0 strips the prefix only where present; the cursor then returns to row 0
            ' because row keeps its default.
            SetListSel(0, i)
        Next
        grdList.CurrentRowIndex = row
        grdList.Visible = True
        lblListModified.Visible = True
        boListModified = True
    End Sub

    Private Sub mnuTrackSelected_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnuTrackSelected.Click
        ' The grid background colour shows the menu's check state: light blue when checked, linen
        ' when not.
        mnuTrackSelected.Checked = (Not mnuTrackSelected.Checked)
        If mnuTrackSelected.Checked = False Then
            grdList.BackColor = System.Drawing.Color.Linen
        Else
            grdList.BackColor = System.Drawing.Color.LightBlue
        End If
    End Sub

    Private Sub mnuSaveScanActivity_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles mnuSaveScanActivity.Click
        mnuSaveScanActivity.Checked = (Not mnuSaveScanActivity.Checked)
    End Sub

    ''' <summary>
    ''' Edits the "*" selection prefix of the name in column 1 of selRow. Action 1 toggles, -1 only
    ''' adds and 0 only removes. Any other action value writes the name back unchanged. Adding
    ''' prepends "* ", so "Air" becomes "* Air".
    ''' </summary>
    Private Sub SetListSel(ByVal action As Integer, ByVal selRow As Integer)

        Dim dg As DataGrid
        Dim memName As String
        dg = grdList

        memName = Convert.ToString(dg(selRow, 1))

        Select Case action

            Case 1               ' Toggle
                If InStr(memName, "*") = 1 Then
                    ' Removal drops the first character and trims, so "* Air" becomes " Air" and
                    ' then "Air". Trim also strips any outer spaces from the rest of the name.
                    memName = Trim(Mid(memName, 2, (memName.Length - 1)))
                Else
                    memName = "* " & memName
                End If

            Case -1  ' Select
                If InStr(memName, "*") = 1 Then
                    ' Already selected: nothing to write.
                    Exit Sub
                Else
                    memName = "* " & memName
                End If

            Case 0               ' Deselect
                If InStr(memName, "*") = 1 Then
                    memName = Trim(Mid(memName, 2, (memName.Length - 1)))
                Else
                    ' Not selected: nothing to write.
                    Exit Sub
                End If

        End Select

        dg(selRow, 1) = memName
        dg = Nothing

    End Sub

    Private Sub cboEditListHeader_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles cboEditListHeader.SelectedIndexChanged
        ' Moves the grid cursor to the chosen header entry, whose index matches the row, and
        ' reloads the panel from that row.
        grdList.CurrentRowIndex = cboEditListHeader.SelectedIndex
        EditList()
    End Sub

    Private Sub btnListEditApply_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnListEditApply.Click
        ' The mode is cleared during the update so UpdateGrdList does not switch to the control
        ' tab. It is then restored so a later OK or Cancel still follows the original mode.
        Dim ret As String = txtEditReturn.Text
        txtEditReturn.Text = ""
        UpdateGrdList()
        txtEditReturn.Text = ret
    End Sub

    Private Sub btnListEditOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles btnListEditOk.Click
        ' UpdateGrdList already switches tabs for SAVE and EDIT. This handler then refreshes the
        ' tab control for EDIT only; that comparison is case-sensitive, unlike UpdateGrdList's.
        UpdateGrdList()
        pnlEditList.Visible = False
        If txtEditReturn.Text = "EDIT" Then
            tabCtrl.SelectedTab = tabControl
            tabCtrl.Refresh()
        End If
        DisableKeyPad()
        inpPanel.Enabled = False
    End Sub

    ''' <summary>
    ''' Writes the panel back into the current grid row, then sets the modified flag and label. It
    ''' is shared by Apply and OK.
    ''' </summary>
    Private Sub UpdateGrdList()
        Dim row As Integer = grdList.CurrentRowIndex
        Dim tstOffset As String
        Dim offset As Single
        With grdList
            ' Each comma in the name is replaced by "_" one at a time until none remain.
            Do While InStr((txtListName.Text), ",") > 0
                Mid(txtListName.Text, InStr((txtListName.Text), ","), 1) = "_"
            Loop
            .Item(row, 1) = txtListName.Text

            ' Commas in the frequency become decimal points, so "145,500" is stored as "145.500".
            Do While InStr((txtListRxFreq.Text), ",") > 0
                Mid(txtListRxFreq.Text, InStr((txtListRxFreq.Text), ","), 1) = "."
            Loop
            .Item(row, 2) = txtListRxFreq.Text

            .Item(row, 3) = cboListRxMode.Text

            tstOffset = txtListOffset.Text
            ChkDecimalFormat(tstOffset)
            ' An unparsable offset counts as 0, which clears both the sign and magnitude columns.
            Try
                offset = Convert.ToSingle(tstOffset)
            Catch
                offset = 0
            End Try
            ' The sign and magnitude are split across columns 4 and 5: "-0.6" gives "-" and "0.6",
            ' and "0.6" gives "+" and 0.6. This is the form EditList reassembles.
            If offset < 0 Then
                .Item(row, 4) = "-"
                .Item(row, 5) = Convert.ToString(Abs(offset))
            ElseIf offset > 0 Then
                .Item(row, 4) = "+"
                .Item(row, 5) = offset
            Else
                .Item(row, 4) = ""
                .Item(row, 5) = ""
            End If

            ' Only the exact tone types T-ENCODE, T-ENC/DEC and DCS (case-insensitive) are stored,
            ' with the value taken from whichever combo matches. Any other type blanks both
            ' columns.
            Select Case UCase(cboListToneType.Text)
                Case "T-ENCODE", "T-ENC/DEC"
                    .Item(row, 6) = cboListToneType.Text
                    .Item(row, 7) = cboListTone.Text
                Case "DCS"
                    .Item(row, 6) = cboListToneType.Text
                    .Item(row, 7) = cboListDCS.Text
                Case Else
                    .Item(row, 6) = ""
                    .Item(row, 7) = ""
            End Select
            .Item(row, 8) = cboListFilter.Text

            ' Notes get the same comma-to-underscore replacement as the name.
            Do While InStr((txtListNotes.Text), ",") > 0
                Mid(txtListNotes.Text, InStr((txtListNotes.Text), ","), 1) = "_"
            Loop
            .Item(row, 9) = txtListNotes.Text
        End With

        lblListModified.Visible = True
        boListModified = True

        Dim stEditReturn As String = UCase(txtEditReturn.Text)
        ' For SAVE or EDIT the view returns to the control tab; Apply avoids this by clearing the
        ' mode first.
        If stEditReturn = "SAVE" OrElse stEditReturn = "EDIT" Then tabCtrl.SelectedTab = tabControl

    End Sub

    ''' <summary>
    ''' Handles one step of the memory scroller. The scroller is reset to 0 at the end, so only a
    ''' value of 1 or -1 means a step; the scan type decides what is stepped. It acts only while
    ''' chkOnLine is checked.
    ''' </summary>
    Private Sub vscMem_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
    Handles vscMem.ValueChanged
        ' Resetting vscMem.Value to 0 at the end raises this event again; the static flag makes
        ' that nested call return at once.
        Static inValueChanged As Boolean
        If inValueChanged = True Then Return
        inValueChanged = True
        Dim i As Integer
        If chkOnLine.Checked = True Then
            Select Case cboScanType.SelectedIndex
                Case inScanBand, inScanRange, _
                inScanBeacon, inScanScope, inScanDXClstr
                    ' In band-type scans, 1 moves the coarse scroll down and -1 moves it up,
                    ' wrapping between 0 and Maximum - 9. With Maximum 100, stepping down from 0
                    ' lands on 91.
                    Select Case vscMem.Value
                        Case 1
                            If hscCoarse.Value > 0 Then
                                hscCoarse.Value -= 1
                            Else
                                hscCoarse.Value = hscCoarse.Maximum - 9
                            End If
                        Case -1
                            If hscCoarse.Value < (hscCoarse.Maximum - 9) Then
                                hscCoarse.Value += 1
                            Else
                                hscCoarse.Value = 0
                            End If
                    End Select

                    ' When the scan button reads BECN, stepping calls SetScanMode(False).
                    If btnCtrlScan.Text = "BECN" Then SetScanMode(False)

                Case inScanHistory
                    ' History stepping runs opposite to the coarse scroll (-1 goes to the previous
                    ' entry) and wraps at both ends.
                    Select Case vscMem.Value
                        Case -1
                            If cboHistory.SelectedIndex > 0 Then
                                cboHistory.SelectedIndex -= 1
                            Else
                                cboHistory.SelectedIndex = cboHistory.Items.Count - 1
                            End If
                        Case 1
                            If cboHistory.SelectedIndex < (cboHistory.Items.Count - 1) Then
                                cboHistory.SelectedIndex += 1
                            Else
                                cboHistory.SelectedIndex = 0
                            End If
                    End Select

                Case inScanList
                    ' With a single row there is nothing to step to. Polling is paused while the
                    ' row changes and the new row is sent to the radio; it is re-enabled by
                    ' EnableTmrPoll below.
                    If freqList.Rows.Count > 1 Then
                        tmrPoll.Enabled = False
                        Select Case vscMem.Value
                            Case -1
                                If grdList.CurrentRowIndex > 0 Then
                                    grdList.CurrentRowIndex -= 1
                                Else
                                    grdList.CurrentRowIndex = freqList.Rows.Count - 1
                                End If
                            Case 1
                                ' Stepping forward past the last row wraps to row 0, and stepping
                                ' back from row 0 wraps to the last row.
                                If grdList.CurrentRowIndex + 1 >= freqList.Rows.Count Then
                                    grdList.CurrentRowIndex = 0
                                Else
                                    grdList.CurrentRowIndex += 1
                                End If
                        End Select
                        SendList2Radio("LIST")
                    End If

                Case inScanListPriority
                    If freqList.Rows.Count > 1 Then
                        Select Case vscMem.Value
                            Case 1
                                If grdList.CurrentRowIndex < (freqList.Rows.Count - 1) Then
                                    ' A forward step looks for the next row whose name starts with
                                    ' "*", sends it and jumps to 10. Label 10 skips the timeout
                                    ' reset and EnableTmrPoll.
                                    For i = (grdList.CurrentRowIndex + 1) To (freqList.Rows.Count - 1)
                                        If InStr(Convert.ToString(grdList(i, 1)), "*") = 1 Then
                                            grdList.CurrentRowIndex = i
                                            SendList2Radio("LIST")
                                            GoTo 10
                                        End If
                                    Next
                                End If
                            Case -1
                                ' The backward search runs down to row 0. At row 0 it runs instead
                                ' from the last row down to the current one.
                                If grdList.CurrentRowIndex > 0 Then
                                    For i = (grdList.CurrentRowIndex - 1) To 0 Step -1
                                        If InStr(Convert.ToString(grdList(i, 1)), "*") = 1 Then
                                            grdList.CurrentRowIndex = i
                                            SendList2Radio("LIST")
                                            GoTo 10
                                        End If
                                    Next
                                Else
                                    ' At row 0 the backward search covers every row from the last
                                    ' one down to 0. If none is starred, it jumps to 20 and the
                                    ' current row is kept.
                                    For i = (freqList.Rows.Count - 1) To grdList.CurrentRowIndex Step -1
                                        If InStr(Convert.ToString(grdList(i, 1)), "*") = 1 Then
                                            grdList.CurrentRowIndex = i
                                            SendList2Radio("LIST")
                                            GoTo 10
                                        End If
                                    Next
                                    GoTo 20
                                End If
                            Case Else
                                GoTo 20
                        End Select

                        ' Reached when a forward or backward search from a nonzero row finds no
                        ' starred row after or before it. The search wraps by scanning from row 0
                        ' up to the current row and takes the first star. With stars at rows 1 and
                        ' 3 and the cursor on 3, a forward step finds nothing in row 4 and lands
                        ' on row 1.
                        For i = 0 To grdList.CurrentRowIndex
                            If InStr(Convert.ToString(grdList(i, 1)), "*") = 1 Then
                                grdList.CurrentRowIndex = i
                                SendList2Radio("LIST")
                                GoTo 10
                            End If
                        Next

20:
                    End If
            End Select
        End If

        ' Every online path that does not jump to 10 disables the timeout timer, sets boTimeout
        ' and re-enables polling.
        If chkOnLine.Checked = True Then
            tmrTimeout.Enabled = False
            boTimeout = True
        End If
        EnableTmrPoll()
10:
        ' Returns the scroller to its neutral 0 so the next step arrives as 1 or -1 again.
        vscMem.Value = 0
        inValueChanged = False
    End Sub

#End Region

End Class
