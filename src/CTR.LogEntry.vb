' Handles the log-entry editor on the CTR form. AddEntry2Log builds a row in the grid from the
' current radio state and then opens the editor. UpdateGrdLog writes the edit fields back into
' that row, and the cancel handler may discard it. txtLogEditReturn holds a code saying where the
' edit started and whether it is an add or an edit, for example SAVECTRLADD, SAVECTRLEDIT,
' SAVEDX_0 or SAVEKEY…. Update and cancel both read this code to pick the tab to return to, and
' cancel also uses it to decide whether to drop the row. Focus handlers switch between the numeric
' keypad, routed by txtKeyPadReturnType, and the text input panel.
Imports Microsoft.Win32
Imports System.Resources
Imports Microsoft.WindowsCE.Forms

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Log Sub-routines "

    ''' <summary>
    ''' Sets errFlag when any non-blank tag, after upper-casing, occurs inside the other three tags
    ''' joined by spaces. The match is by substring, so "AB" beside "ABC" counts as a duplicate.
    ''' Only one message is shown, however many clashes there are.
    ''' </summary>
    Private Sub Chk4DupUserTag(ByRef errFlag As Boolean)
        errFlag = False
        txtLogEditTag1.Text = UCase(txtLogEditTag1.Text)
        txtLogEditTag2.Text = UCase(txtLogEditTag2.Text)
        txtLogEditTag3.Text = UCase(txtLogEditTag3.Text)
        txtLogEditTag4.Text = UCase(txtLogEditTag4.Text)

        Dim allTags As String = txtLogEditTag2.Text & " " & txtLogEditTag3.Text & " " & txtLogEditTag4.Text
        ' The blank test is needed because InStr with an empty search string returns 1, which
        ' would flag every empty tag as a duplicate.
        If (InStr(allTags, txtLogEditTag1.Text) > 0 And Trim(txtLogEditTag1.Text) <> "") Then
' The later checks jump back to this label, so the message and flag are set in one place before
' jumping to the exit label.
DupTagFound:
            MsgBox("There are duplicate user tags in this entry." & Chr(13) & "Tags must be unique.", MsgBoxStyle.OKOnly, "Duplicate User Tag")
            errFlag = True
            GoTo ExitChk4DupUserTag
        End If
        allTags = txtLogEditTag1.Text & " " & txtLogEditTag3.Text & " " & txtLogEditTag4.Text
        If (InStr(allTags, txtLogEditTag2.Text) > 0 And Trim(txtLogEditTag2.Text) <> "") Then
            GoTo DupTagFound
        End If
        allTags = txtLogEditTag1.Text & " " & txtLogEditTag2.Text & " " & txtLogEditTag4.Text
        If (InStr(allTags, txtLogEditTag3.Text) > 0 And Trim(txtLogEditTag3.Text) <> "") Then
            GoTo DupTagFound
        End If
        allTags = txtLogEditTag1.Text & " " & txtLogEditTag2.Text & " " & txtLogEditTag3.Text
        If (InStr(allTags, txtLogEditTag4.Text) > 0 And Trim(txtLogEditTag4.Text) <> "") Then
            GoTo DupTagFound
        End If

ExitChk4DupUserTag:

    End Sub

    ''' <summary>
    ''' Copies every edit field into the grid's current row, columns 0 to 20. If the grid has no
    ''' current row (index -1), it writes to row 0. It then returns to the tab named by the return
    ''' code.
    ''' </summary>
    Private Sub UpdateGrdLog()
        Dim rowCtr As Integer = grdLog.CurrentRowIndex
        If (rowCtr < 0) Then
            rowCtr = 0
        End If
        With grdLog
            .Item(rowCtr, 0) = Trim(txtLogEditDate.Text)
            .Item(rowCtr, 1) = Trim(txtLogEditCall.Text)
            .Item(rowCtr, 2) = Trim(txtLogEditFreq.Text)
            .Item(rowCtr, 3) = cboLogEditMode.Text
            .Item(rowCtr, 4) = Trim(txtLogEditPwr.Text)
            ' Remembered so AddEntry2Log can prefill the power of the next new entry with the last
            ' power used.
            stLastLogPower = Trim(txtLogEditPwr.Text)
            .Item(rowCtr, 5) = Trim(TxtLogEditRSTS.Text)
            .Item(rowCtr, 6) = Trim(txtLogEditRSTR.Text)
            .Item(rowCtr, 7) = Trim(txtLogEditName.Text)
            ' The Mid$ statement replaces one character in place, so each pass turns the first
            ' remaining comma into an underscore. "Paris, FR" becomes "Paris_ FR". The text box
            ' itself is changed as well.
            Do While (InStr(txtLogEditQTH.Text, ",") > 0)
                Mid$(txtLogEditQTH.Text, InStr(txtLogEditQTH.Text, ","), 1) = "_"
            Loop
            .Item(rowCtr, 8) = Trim(txtLogEditQTH.Text)
            Do While (InStr(txtLogEditNotes.Text, ",") > 0)
                Mid$(txtLogEditNotes.Text, InStr(txtLogEditNotes.Text, ","), 1) = "_"
            Loop
            .Item(rowCtr, 9) = Trim(txtLogEditNotes.Text)
            If (chkQSLS.Checked = True) Then
                .Item(rowCtr, 10) = "Yes"
            Else
                .Item(rowCtr, 10) = "No"
            End If
            If (chkQSLR.Checked = True) Then
                .Item(rowCtr, 11) = "Yes"
            Else
                .Item(rowCtr, 11) = "No"
            End If
            .Item(rowCtr, 12) = Trim(cboLogEditBand.Text)
            .Item(rowCtr, 13) = Trim(txtLogEditOper.Text)
            .Item(rowCtr, 14) = Trim(txtLogEditCntstID.Text)
            .Item(rowCtr, 15) = Trim(txtLogEditSTX.Text)
            .Item(rowCtr, 16) = Trim(txtLogEditSRX.Text)
            .Item(rowCtr, 17) = Trim(txtLogEditResult1.Text)
            .Item(rowCtr, 18) = Trim(txtLogEditResult2.Text)
            .Item(rowCtr, 19) = Trim(txtLogEditResult3.Text)
            .Item(rowCtr, 20) = Trim(txtLogEditResult4.Text)
        End With

        lblLogModified.Visible = True
        boLogModified = True
        ' Prefix tests cover both the ADD and EDIT forms of the CTRL and KEY codes. Any other
        ' code, such as "EDIT", leaves the selected tab unchanged.
        If (Mid(txtLogEditReturn.Text, 1, 8) = "SAVECTRL") Then
            tabCtrl.SelectedTab = tabControl
        ElseIf (txtLogEditReturn.Text = "SAVEDX_0") Then
            tabCtrl.SelectedTab = tabDX
        ElseIf (txtLogEditReturn.Text = "SAVEDX_1") Then
            tabCtrl.SelectedTab = tabDX
            ' Returning through SAVEDX_1 also sets the DX auto call lookup menu item back to
            ' checked.
            mnuDXAutoCallLookup.Checked = True
        ElseIf (Mid(txtLogEditReturn.Text, 1, 7) = "SAVEKEY") Then
            tabCtrl.SelectedTab = tabKey
        End If
    End Sub

    Private Sub AddEntry2Log()

        tabCtrl.SelectedTab = tabLog
        ' With a blank regKey, the log cannot grow past three rows, and no row is added.
        If Trim(regKey) = "" And logList.Rows.Count >= 3 Then
            MsgBox("This program is not registered." & Chr(13) & "It is limited to 3 log entries." & Chr(13) & Chr(13) & "To register this program, visit" & Chr(13) & "www.jalnovan.example", MsgBoxStyle.OKOnly, "DEMO VERSION LIMIT")
            Exit Sub
        End If
        With grdLog
            ' A single row whose cells are all empty is the placeholder left behind when cancel
            ' blanks the last row, so it is reused. A single row with any content jumps into the
            ' Else branch instead and gets a new row added after it.
            If (logList.Rows.Count = 1) Then
                For colCtr As Integer = 0 To logList.Columns.Count - 1
                    If Convert.ToString(grdLog(0, colCtr)) <> "" Then
                        GoTo AddLogEntry
                    End If
                Next
            Else
AddLogEntry:
                newRow = logList.NewRow
                logList.Rows.Add(newRow)
            End If
            ' Whether reused or new, the target row is the last one. Its date is stamped with the
            ' current UTC time.
            .CurrentRowIndex = logList.Rows.Count - 1
            .Item(.CurrentRowIndex, 0) = DateTime.UtcNow

            Dim logMtrSent As String
            ' The S-meter reading goes into the notes only when the meter is above zero. It
            ' carries a trailing space so DX notes can be placed in front of it.
            If (prgSMtr.Value) > 0 Then
                logMtrSent = lblSMtr.Text & " "
            Else
                logMtrSent = ""
            End If
            If Mid(UCase(lblName.Text), 1, 4) = "DX: " Then
                ' Takes the call from after the "DX: " prefix, so "DX: K1ABC" gives "K1ABC".
                .Item(.CurrentRowIndex, 1) = Mid(lblName.Text, 5, lblName.Text.Length - 4)
                If pnlCallLookUp.Visible Then
                    Try
                        .Item(.CurrentRowIndex, 7) = lblCallName.Text
                    Catch
                    End Try
                End If
                If Mid(UCase(lblNotes.Text), 1, 4) = "DX: " Then
                    .Item(.CurrentRowIndex, 9) = Mid(lblNotes.Text, 5, lblNotes.Text.Length - 4) & " " & logMtrSent
                Else
                    ' Without DX notes, the notes column gets only the meter text, through the
                    ' shared newEntry1 step.
                    GoTo newEntry1
                End If
            ElseIf btnCtrlScan.Text = "BECN" Then
                ' In beacon mode the name label is split at its first space: the part before it is
                ' the call and the rest goes into notes. A label with no space is all call.
                .Item(.CurrentRowIndex, 1) = Trim(Mid(lblName.Text, 1, InStr(lblName.Text & " ", " ")))
                .Item(.CurrentRowIndex, 9) = Trim(Mid(lblName.Text, InStr(lblName.Text & " ", " "), lblName.Text.Length))
            ElseIf Mid(txtLogEditReturn.Text, 1, 7) = "SAVEKEY" Or Mid(txtLogEditReturn.Text, 1, 8) = "SAVECTRL" Then
                ' Entries started from the keypad or control tab take the current DX call,
                ' upper-cased.
                .Item(.CurrentRowIndex, 1) = UCase(stDXCall)
            Else
                .Item(.CurrentRowIndex, 1) = ""
newEntry1:
                .Item(.CurrentRowIndex, 9) = logMtrSent
            End If

            ' When the scrolling frequency box is showing, its value is used rather than the fixed
            ' frequency field.
            If txtFreqScroll.Visible Then
                .Item(.CurrentRowIndex, 2) = Trim(txtFreqScroll.Text)
            Else
                .Item(.CurrentRowIndex, 2) = Trim(txtFreq.Text)
            End If

            Dim logMode As String
            GetLogMode(cboMode.Text, logMode)
            .Item(.CurrentRowIndex, 3) = logMode
            .Item(.CurrentRowIndex, 4) = stLastLogPower
            ' The RST columns are filled only when empty, which holds for a new or blanked row.
            ' Any mode containing "CW" (CW, CWR, CWN) gets "599", and all other modes get "59".
            If Convert.ToString(.Item(.CurrentRowIndex, 5)) = "" Then
                If (InStr(UCase(cboMode.Text), "CW") > 0) Then
                    .Item(.CurrentRowIndex, 5) = "599"
                Else
                    .Item(.CurrentRowIndex, 5) = "59"
                End If
            End If
            If Convert.ToString(.Item(.CurrentRowIndex, 6)) = "" Then
                If (InStr(UCase(cboMode.Text), "CW") > 0) Then
                    .Item(.CurrentRowIndex, 6) = "599"
                Else
                    .Item(.CurrentRowIndex, 6) = "59"
                End If
            End If

            ' Name and QTH are cleared only when the lookup panel is hidden. Otherwise the name
            ' set above stays in place.
            If Not pnlCallLookUp.Visible Then
                .Item(.CurrentRowIndex, 7) = ""
                .Item(.CurrentRowIndex, 8) = ""
            End If

            .Item(.CurrentRowIndex, 10) = "No"
            .Item(.CurrentRowIndex, 11) = "No"
            .Item(.CurrentRowIndex, 12) = cboBand.Text
            .Item(.CurrentRowIndex, 13) = txtCall.Text
            ' Clears the contest columns, then gives column 15 a default of "1".
            For colCtr As Integer = 14 To 20
                .Item(.CurrentRowIndex, colCtr) = ""
            Next
            .Item(.CurrentRowIndex, 15) = "1"
            ' get stuff from previous log entry in case user has to enter a bunch
            If (logList.Rows.Count > 1) Then
                If Convert.ToString(.Item(logList.Rows.Count - 2, 13)) <> "" Then
                    .Item(.CurrentRowIndex, 13) = .Item(logList.Rows.Count - 2, 13)
                End If
                If Convert.ToString(.Item(logList.Rows.Count - 2, 14)) <> "" Then
                    .Item(.CurrentRowIndex, 14) = .Item(logList.Rows.Count - 2, 14)
                End If
                If Convert.ToString(.Item(logList.Rows.Count - 2, 15)) <> "" Then
                    ' A previous serial that is not a whole number leaves this one at "1".
                    Try
                        .Item(.CurrentRowIndex, 15) = Convert.ToString(Convert.ToInt32(.Item(logList.Rows.Count - 2, 15)) + 1)
                    Catch : End Try
                End If
            End If

            ' A hidden delete button marks this as a fresh add, and the cancel handler then
            ' removes the row.
            btnLogEditDelete.Visible = False
            EditLog()

            lblLogModified.Visible = True
            boLogModified = True
        End With

    End Sub

    ''' <summary>
    ''' An empty return code means no edit is pending, so a new entry is added. Otherwise the
    ''' pending entry is reopened as an edit, with delete offered. In both cases the call field is
    ''' first set from stDXCall when stDXCall is not blank.
    ''' </summary>
    Private Sub btnCtrlLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtrlLog.Click

        If Trim(stDXCall) <> "" Then
            txtLogEditCall.Text = stDXCall
        End If

        If txtLogEditReturn.Text = "" Then
            btnLogEditDelete.Visible = False
            txtLogEditReturn.Text = "SAVECTRLADD"
            AddEntry2Log()
        Else
            btnLogEditDelete.Visible = True
            txtLogEditReturn.Text = "SAVECTRLEDIT"
            EditLog()
        End If

    End Sub

    ''' <summary>
    ''' Cancel is refused while the user tags collide, because the duplicate check runs first.
    ''' </summary>
    Private Sub btnLogEditCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogEditCancel.Click
        Dim errFlag As Boolean
        Chk4DupUserTag(errFlag)
        If errFlag = True Then
            Exit Sub
        End If
        Try
            ' delete log entry if all info not entered. This is read before the tab below
            ' changes, as leaving the Log tab hides btnLogEditDelete.
            If txtLogEditReturn.Text <> "" And txtLogEditReturn.Text <> "EDIT" And txtLogEditReturn.Text <> "SAVEKEYEDIT" And txtLogEditReturn.Text <> "SAVECTRLEDIT" Or btnLogEditDelete.Visible = False Then
                ' The last remaining row is blanked rather than deleted, so the grid keeps one row
                ' for AddEntry2Log to reuse.
                If logList.Rows.Count > 1 Then
                    logList.Rows(grdLog.CurrentRowIndex).Delete()
                Else
                    For colCtr As Integer = 0 To logList.Columns.Count - 1
                        grdLog(0, colCtr) = ""
                    Next
                End If
            End If

            If (Mid(txtLogEditReturn.Text, 1, 8) = "SAVECTRL") Then
                tabCtrl.SelectedTab = tabControl
            ElseIf (txtLogEditReturn.Text = "SAVEDX_0") Then
                tabCtrl.SelectedTab = tabDX
            ElseIf (txtLogEditReturn.Text = "SAVEDX_1") Then
                tabCtrl.SelectedTab = tabDX
                mnuDXAutoCallLookup.Checked = True
            ElseIf (Mid(txtLogEditReturn.Text, 1, 7) = "SAVEKEY") Then
                tabCtrl.SelectedTab = tabKey
            End If
        Catch
        End Try
        ' These steps run even if the Try block failed. Clearing the return code makes the next
        ' log button press start a fresh add.
        pnlEditLog.Visible = False
        DisableKeyPad()
        inpPanel.Enabled = False
        txtLogEditReturn.Text = ""
    End Sub

    ''' <summary>
    ''' Refreshes the edit fields from the current radio state: call and notes from the DX labels,
    ''' the mode in log form, frequency and band. The grid is not touched until UpdateGrdLog runs.
    ''' </summary>
    Private Sub btnLogEditUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogEditUpdate.Click

        If (Mid(UCase(lblName.Text), 1, 4) = "DX: ") Then
            txtLogEditCall.Text = Mid(lblName.Text, 5, lblName.Text.Length - 4)
            If Mid(UCase(lblNotes.Text), 1, 4) = "DX: " Then
                txtLogEditNotes.Text = Mid(lblNotes.Text, 5, lblNotes.Text.Length - 4)
            End If
        End If

        Dim logMode As String
        GetLogMode(cboMode.Text, logMode)
        cboLogEditMode.Text = logMode
        txtLogEditFreq.Text = txtFreq.Text
        cboLogEditBand.Text = cboBand.Text

    End Sub

    ''' <summary>
    ''' The mode is matched without regard to case. "FSKR" maps to "RTTY", "DIG" to "PKT", and any
    ''' unlisted mode such as "USB" falls to "SSB". AM and FM keep the case they were passed in.
    ''' </summary>
    Private Sub GetLogMode(ByVal mode As String, ByRef logMode As String)

        Select Case UCase(mode)
            Case "AM", "FM"
                logMode = mode
            Case "PKT", "DIG"
                logMode = "PKT"
            Case "RTTY", "RTTYR", "FSK", "FSKR"
                logMode = "RTTY"
            Case "CW", "CWR", "CWN"
                logMode = "CW"
            Case Else
                logMode = "SSB"
        End Select

    End Sub

    Private Sub btnLogEditNow_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogEditNow.Click
        ' Uses UTC, as AddEntry2Log does, formatted by the default date-to-string conversion.
        txtLogEditDate.Text = Convert.ToString(DateTime.UtcNow)
    End Sub

    ''' <summary>
    ''' Free-text fields hide the keypad and enable the input panel. Selecting all the text lets
    ''' typing replace the whole value.
    ''' </summary>
    Private Sub txtLogEditDate_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditDate.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditDate.SelectAll()
    End Sub

    Private Sub txtLogEditCall_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditCall.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditCall.SelectAll()
    End Sub

    ''' <summary>
    ''' Keeps stDXCall in step with the call field. Lookup is enabled only when the field has text.
    ''' </summary>
    Private Sub txtLogEditCall_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditCall.TextChanged
        stDXCall = txtLogEditCall.Text
        If txtLogEditCall.Text <> "" Then
            btnLogCallLookup.Enabled = True
        Else
            btnLogCallLookup.Enabled = False
        End If

    End Sub

    ''' <summary>
    ''' Numeric fields use the keypad instead. txtKeyPadReturnType tells the keypad which log field
    ''' receives the result.
    ''' </summary>
    Private Sub txtLogEditFreq_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditFreq.GotFocus
        inpPanel.Enabled = False
        txtKeyPadReturnType.Text = "LOGEDITFREQ"
        txtFreqInput.Text = txtLogEditFreq.Text
        lblKeyPad.Text = "LOG: FREQUENCY"
        EnableKeyPad()
    End Sub

    Private Sub txtLogEditPwr_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditPwr.GotFocus
        inpPanel.Enabled = False
        txtKeyPadReturnType.Text = "LOGEDITPWR"
        Try
            ' Val takes the leading number, so "100W" opens the keypad with "100".
            txtFreqInput.Text = Convert.ToString(Val(txtLogEditPwr.Text))
        Catch
        End Try
        lblKeyPad.Text = "LOG: TX POWER"
        EnableKeyPad()
    End Sub

    ''' <summary>
    ''' Like the power field, the RST fields reuse the keypad, each with its own return type code.
    ''' </summary>
    Private Sub txtLogEditRSTS_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles TxtLogEditRSTS.GotFocus
        inpPanel.Enabled = False
        txtKeyPadReturnType.Text = "LOGEDITRSTS"
        txtFreqInput.Text = TxtLogEditRSTS.Text
        lblKeyPad.Text = "LOG: RST - SENT"
        EnableKeyPad()
    End Sub

    Private Sub txtLogEditRSTR_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditRSTR.GotFocus
        inpPanel.Enabled = False
        txtKeyPadReturnType.Text = "LOGEDITRSTR"
        txtFreqInput.Text = txtLogEditRSTR.Text
        lblKeyPad.Text = "LOG: RST - RCVD"
        EnableKeyPad()
    End Sub

    Private Sub txtLogEditName_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditName.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditName.SelectAll()
    End Sub

    Private Sub txtLogEditQTH_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditQTH.GotFocus
        DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditQTH.SelectAll()
    End Sub

#End Region

End Class
