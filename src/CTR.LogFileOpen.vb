' Manages the contact log shown in grdLog and held in the DataTable logList: deleting the selected
' entry, starting an empty log, and loading an ADIF-style .adi file. Loading reads everything
' after the first line and skips the header up to <EOH>. It then walks each <NAME:length>value
' tag, filling one grid row per record up to <EOR>. Known tag names go to fixed columns 0 to 16,
' while up to four other names are kept in txtLogEditTag1 to 4 and stored in columns 17 to 20. New
' and open first call ChkFilesModified and stop if it reports True; both reset boLogModified and
' its label, while a confirmed delete sets them.
Option Strict On

Imports System
Imports System.Data
Imports System.IO

Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.WindowsCE.Forms


Partial Public Class CTR
    Inherits System.Windows.Forms.Form





    ''' <summary>
    ''' Disabling the keypad and enabling the input panel lets the notes be typed on the on-screen
    ''' keyboard; selecting all the text means the first keystroke replaces the existing notes.
    ''' </summary>
    Private Sub txtLogEditNotes_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLogEditNotes.GotFocus
        Call DisableKeyPad()
        inpPanel.Enabled = True
        txtLogEditNotes.SelectAll()
    End Sub

    Private Sub btnLogEditDelete_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnLogEditDelete.Click
        Dim boDupTag As Boolean
        ' When Chk4DupUserTag leaves boDupTag True, the delete is abandoned.
        Call Chk4DupUserTag(boDupTag)
        If boDupTag = True Then Exit Sub
        Call DeleteLogEntry()
        ' txtLogEditReturn is cleared only after DeleteLogEntry, because DeleteLogEntry reads its
        ' prefix to choose the tab to show next.
        txtLogEditReturn.Text = ""
    End Sub
    ''' <summary>
    ''' Asks for confirmation, then removes the grid's current row from logList, or blanks it when
    ''' it is the only row, so the table never becomes empty. The grid's row index is used directly
    ''' as the position in logList.Rows, so the two must be in the same order. Afterwards the
    ''' selection is kept in range and focus returns to the screen named by txtLogEditReturn.
    ''' </summary>
    Private Sub DeleteLogEntry()
        Dim msgRet As MsgBoxResult
        Dim intRowIdx As Integer
        Dim a_Row As DataRow
        Dim a_RowColl As DataRowCollection
        Dim intColIdx As Integer

        intRowIdx = grdLog.CurrentRowIndex
        ' Column 0 is the date/time column filled from QSO_DATE and TIME_ON on load, so the prompt
        ' names the entry by it.
        msgRet = MsgBox("Are you sure you want to delete the " & CStr(grdLog.Item(intRowIdx, 0)) & " entry?", MsgBoxStyle.YesNo, "Delete Log Entry")
        If msgRet = MsgBoxResult.Yes Then


            a_RowColl = logList.Rows
            ' With a single row left, the row stays and its cells are emptied, so the grid keeps
            ' one editable line, as after New Log.
            If a_RowColl.Count > 1 Then
                a_Row = a_RowColl.Item(grdLog.CurrentRowIndex)
                a_RowColl.Remove(a_Row)
            Else
                For intColIdx = 0 To logList.Columns.Count - 1
                    ' Item takes row then column, so this walks the columns of row 0.
                    grdLog.Item(0, intColIdx) = ""
                Next
            End If
            stDXCall = ""
            lblLogModified.Visible = True
            ' Only a confirmed delete marks the log as modified; answering No leaves the flag
            ' alone.
            boLogModified = True

        End If
        ' Runs whether or not the delete was confirmed. Example: with five rows and the last one
        ' (index 4) deleted, four remain and 4 is above 3, so the selection moves to index 3.
        ' Otherwise the index stays put and now shows the row that followed the deleted one.
        If intRowIdx <= logList.Rows.Count - 1 Then
            grdLog.CurrentRowIndex = intRowIdx
        Else
            grdLog.CurrentRowIndex = logList.Rows.Count - 1
        End If

        pnlEditLog.Visible = False
        ' A return text starting with SAVECTRL or SAVEKEY sends the user back to the control or
        ' key tab; any other text keeps them on the log grid with the keypad and input panel off.
        If Mid(txtLogEditReturn.Text, 1, 8) = "SAVECTRL" Then
            tabCtrl.SelectedTab = tabControl
            inpPanel.Enabled = False
        Else
            If Mid(txtLogEditReturn.Text, 1, 7) = "SAVEKEY" Then
                tabCtrl.SelectedTab = tabKey
                ' On the key tab the input panel follows the Use PPC Keyboard menu check.
                inpPanel.Enabled = Me.mnuKeyUsePPCKeybd.Checked
            Else
                inpPanel.Enabled = False
                Call DisableKeyPad()
                grdLog.Focus()
            End If
        End If
    End Sub

#Region "Open, Edit, Close and Save Log Files"
    ''' <summary>
    ''' Replaces the current log with one blank row, unless ChkFilesModified returns True in
    ''' boModified.
    ''' </summary>
    Private Sub mnuNewLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuNewLog.Click
        Dim boModified As Boolean = False
        Call ChkFilesModified(boModified)
        If boModified = True Then Exit Sub
        Dim r As Integer
        Dim dg As DataGrid
        ' The grid is hidden while the table is rebuilt and shown again at the end.
        grdLog.Visible = False
        logList.Clear()
        lblLogModified.Visible = False
        boLogModified = False
        ' One empty row is added so the grid always has a line to edit; newRow is a shared field
        ' also used by OpenLogFile.
        newRow = logList.NewRow
        logList.Rows.Add(newRow)

        dg = grdLog
        ' Item takes row then column; with the single row just added, the loop runs once and
        ' blanks cell (0,0).
        For r = 0 To logList.Rows.Count - 1
            dg.Item(0, r) = ""
        Next
        lblLogName.Text = ""
        ' Clearing stLogFileName leaves the new log without a file name, and OpenLogFile then
        ' presets an empty name in its dialog.
        stLogFileName = ""
        grdLog.Visible = True
    End Sub
    Private Sub mnuOpenLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuOpenLog.Click
        ' True makes OpenLogFile show the file dialog and, after a load, call SaveIniFile.
        Call OpenLogFile(True)
    End Sub
    Private Sub mnuSaveLog_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuSaveLog.Click
        Call SaveLogFile()
    End Sub
    ''' <summary>
    ''' Loads an .adi log into logList through the grid. With ask False no dialog is shown: the name
    ''' preset from stLogFileName is loaded directly and SaveIniFile is not called.
    ''' </summary>
    Private Sub OpenLogFile(ByVal ask As Boolean)

        Dim a_SR As StreamReader
        Dim stFileLine As String
        Dim RowCntr As Integer
        Dim stUCTagName As String
        Dim stTagName As String
        Dim stTagValue As String
        Dim ex As Exception
        Dim inTagEnd As Integer
        ' Static, so it keeps its value across calls and stops a second load from starting while
        ' one is running; every exit after it is set clears it again.
        Static busy As Boolean
        Dim stCellTime As String
        Dim stCellDate As String

        Dim inTagStart As Integer
        Dim stLogDate As String

        If busy = True Then Return
        busy = True
        Dim boModified As Boolean = False
        Call ChkFilesModified(boModified)
        If boModified = True Then
            busy = False
            Exit Sub
        End If

        With openFileDialog
            ' Presetting the dialog with the last loaded name is what lets a call with ask False
            ' reload that file.
            .FileName = stLogFileName
            .InitialDirectory = "\My Documents\CTR\"
            .Filter = "Log Files (*.adi)|*.adi"
            If ask = True Then
                If .ShowDialog() = DialogResult.Cancel Then
                    busy = False
                    Exit Sub
                End If
            End If
            ' An empty name, such as a new log opened with ask False, skips reading and only
            ' re-shows the grid below.
            If .FileName.Length > 0 Then
                Try
                    a_SR = File.OpenText(.FileName)
                    stFileLine = a_SR.ReadLine
                    ' ReadLine gives Nothing at end of file, which VB's = treats as equal to an
                    ' empty string, so an empty file is rejected like one with a blank first line.
                    ' This first line is only checked, never parsed for tags.
                    If stFileLine = "" Then
                        MsgBox(.FileName & " is not a valid CTR Log file.", MsgBoxStyle.OkOnly, "Invalid Log File")
                        a_SR.Close()
                    Else
                        'this appears to be a valid CTR file
                        grdLog.Visible = False
                        ' Custom tag names from the previous log are cleared, so the four user
                        ' columns are assigned afresh in the order their tags first appear in this
                        ' file.
                        txtLogEditTag1.Text = ""
                        txtLogEditTag2.Text = ""
                        txtLogEditTag3.Text = ""
                        txtLogEditTag4.Text = ""
                        txtLogEditCntstID.Text = ""
                        logList.Clear()
                        lblLogModified.Visible = False
                        boLogModified = False
                        lblLogName.Text = .FileName
                        ' RowCntr is the grid row of the current record; -1 means no record has
                        ' been started yet.
                        RowCntr = -1
                        ' ReadToEnd returns everything after the first line, so stFileLine starts
                        ' at the second line of the file.
                        stFileLine = a_SR.ReadToEnd
                        a_SR.Close()
                        inTagStart = 1
                        ' Parsing starts after <EOH>, as tags in the header are not log data.
                        inTagEnd = InStr(UCase(stFileLine), "<EOH>") + 1
                        ' inTagEnd is one past the "<" of <EOH>: with <EOH> at position 40 it is
                        ' 41, so the first search skips that "<". Without <EOH>, InStr gives 0,
                        ' inTagEnd is 1 and parsing starts at the beginning. If nothing follows
                        ' the first line, the table is left with no rows and stLogFileName is not
                        ' updated.
                        If stFileLine.Length > 0 Then

' GoTo NextRecord in the EOR case jumps back here, re-entering the outer loop to start a new row.
NextRecord:
                            While True

                                ' With a blank regKey, the fourth record finds RowCntr already at
                                ' 2, so the message is shown and loading stops with three rows.
                                If Trim(regKey) = "" And RowCntr >= 2 Then
                                    MsgBox("This program is not registered." & vbCr & "It is limited to 3 entries in the log." & vbCr & vbCr & _
                                        "To register this program, visit" & vbCr & "www.jalnovan.example", _
                                           MsgBoxStyle.OkOnly, "DEMO VERSION LIMIT")
                                Else

                                    newRow = logList.NewRow
                                    logList.Rows.Add(newRow)
                                    RowCntr += 1
                                    ' Column 0 gets a string before QSO_DATE or TIME_ON read it
                                    ' back with CStr, whichever of the two comes first in the
                                    ' record.
                                    grdLog.Item(RowCntr, 0) = ""
                                    While True
                                        ' InStr returns 0 when no "<" remains, so inTagStart
                                        ' becomes 1 and parsing ends. inTagEnd then moves to the
                                        ' matching ">" so the next search starts past this tag.
                                        inTagStart = InStr(inTagEnd, stFileLine, "<") + 1
                                        If inTagStart = 1 Then Exit While
                                        inTagEnd = InStr(inTagStart, stFileLine, ">")
                                        ' The name is upper-cased so tag matching ignores case,
                                        ' while the value is still cut from the original text.
                                        stUCTagName = UCase(Mid(stFileLine, inTagStart, inTagEnd - inTagStart))
                                        If InStr(stUCTagName, ":") > 0 Then
                                            stTagName = Mid(stUCTagName, 1, InStr(stUCTagName, ":") - 1)
                                            ' The length is Val of up to five characters after the
                                            ' colon, and Val stops at the first non-digit, so
                                            ' <QSO_DATE:8:D> gives 8. For <CALL:5>, the five
                                            ' characters after ">" become the value.
                                            stTagValue = Mid(stFileLine, inTagEnd + 1, CInt(Val(Mid(stUCTagName, InStr(stUCTagName, ":") + 1, 5))))
                                        Else
                                            stTagName = stUCTagName
                                        End If
                                        Select Case stTagName
                                            Case "QSO_DATE"
                                                stCellTime = CStr(grdLog.Item(RowCntr, 0))
                                                ' QSO_DATE is read as YYYYMMDD and the checked date
                                                ' menu sets the order; with DD/MM/YYYY checked it
                                                ' becomes DD/MM/YYYY, and with none of the three
                                                ' checked it becomes MM/DD/YYYY.
                                                If mnuDDMMYYYY.Checked = True Then
                                                    stLogDate = Mid(stTagValue, 7, 2) & "/" & _
                                                                Mid(stTagValue, 5, 2) & "/" & _
                                                                Mid(stTagValue, 1, 4)
                                                Else
                                                    If mnuYYYYMMDD.Checked = True Then
                                                        stLogDate = Mid(stTagValue, 1, 4) & "/" & _
                                                                    Mid(stTagValue, 5, 2) & "/" & _
                                                                    Mid(stTagValue, 7, 2)
                                                    Else
                                                        If mnuYYYYDDMM.Checked = True Then
                                                            stLogDate = Mid(stTagValue, 1, 4) & "/" & _
                                                                        Mid(stTagValue, 7, 2) & "/" & _
                                                                        Mid(stTagValue, 5, 2)
                                                        Else 'MMDDYYYY
                                                            stLogDate = Mid(stTagValue, 5, 2) & "/" & _
                                                                        Mid(stTagValue, 7, 2) & "/" & _
                                                                        Mid(stTagValue, 1, 4)
                                                        End If
                                                    End If
                                                End If
                                                ' If TIME_ON came first the cell already holds the
                                                ' time, which is appended, so the cell reads date
                                                ' then time in either tag order.
                                                If stCellTime.Length > 0 Then

                                                    stLogDate = stLogDate & " " & stCellTime

                                                End If
                                                grdLog.Item(RowCntr, 0) = stLogDate

                                            Case "TIME_ON"
                                                stCellDate = CStr(grdLog.Item(RowCntr, 0))
                                                ' TIME_ON is read as HHMMSS and becomes HH:MM:SS,
                                                ' placed after any date already in the cell.
                                                If stCellDate.Length = 0 Then
                                                    stLogDate = Mid(stTagValue, 1, 2) & ":" & _
                                                                Mid(stTagValue, 3, 2) & ":" & _
                                                                Mid(stTagValue, 5, 2)
                                                Else
                                                    stLogDate = stCellDate & " " & Mid(stTagValue, 1, 2) & ":" & _
                                                                Mid(stTagValue, 3, 2) & ":" & _
                                                                Mid(stTagValue, 5, 2)
                                                End If
                                                grdLog.Item(RowCntr, 0) = stLogDate

                                            Case "CALL"
                                                grdLog.Item(RowCntr, 1) = stTagValue

                                            Case "FREQ"
                                                grdLog.Item(RowCntr, 2) = stTagValue

                                            Case "MODE"
                                                grdLog.Item(RowCntr, 3) = stTagValue

                                            Case "TX_PWR"
                                                grdLog.Item(RowCntr, 4) = stTagValue

                                            Case "RST_SENT"
                                                grdLog.Item(RowCntr, 5) = stTagValue

                                            Case "RST_RCVD"
                                                grdLog.Item(RowCntr, 6) = stTagValue

                                            Case "NAME"
                                                grdLog.Item(RowCntr, 7) = stTagValue

                                            Case "QTH"
                                                grdLog.Item(RowCntr, 8) = stTagValue

                                            Case "COMMENTS"
                                                grdLog.Item(RowCntr, 9) = stTagValue

                                            Case "QSL_SENT"
                                                ' Any value containing a Y in either case shows Yes;
                                                ' N or any other value shows No.
                                                If InStr(UCase(stTagValue), "Y") > 0 Then
                                                    grdLog.Item(RowCntr, 10) = "Yes"
                                                Else
                                                    grdLog.Item(RowCntr, 10) = "No"
                                                End If
                                            Case "QSL_RCVD"
                                                If InStr(UCase(stTagValue), "Y") > 0 Then
                                                    grdLog.Item(RowCntr, 11) = "Yes"
                                                Else
                                                    grdLog.Item(RowCntr, 11) = "No"
                                                End If
                                            Case "BAND"
                                                grdLog.Item(RowCntr, 12) = stTagValue

                                            Case "OPERATOR"
                                                grdLog.Item(RowCntr, 13) = stTagValue

                                            Case "CONTEST_ID"
                                                grdLog.Item(RowCntr, 14) = stTagValue

                                            Case "STX"
                                                grdLog.Item(RowCntr, 15) = stTagValue

                                            Case "SRX"
                                                grdLog.Item(RowCntr, 16) = stTagValue

                                            Case "EOR"
                                                ' Another "<" after this tag means another record
                                                ' follows, so control jumps to NextRecord; otherwise
                                                ' loading ends.
                                                If InStr(inTagEnd, stFileLine, "<") > 0 Then
                                                    GoTo NextRecord
                                                Else
                                                    Exit While
                                                End If
                                            Case "EOH"
                                                ' Continue While moves to the next tag without the
                                                ' end-of-text check below.
                                                Continue While

                                            Case Else
                                                ' A name already held by one of the four text boxes
                                                ' is left alone; a new name takes the first empty
                                                ' box, and when all four are full it is not
                                                ' recorded.
                                                If stTagName = txtLogEditTag1.Text Or _
                                                   stTagName = txtLogEditTag2.Text Or _
                                                   stTagName = txtLogEditTag3.Text Or _
                                                   stTagName = txtLogEditTag4.Text Then
                                                Else ',then this is probably a user tag
                                                    If txtLogEditTag1.Text = "" Then
                                                        txtLogEditTag1.Text = stTagName
                                                    Else
                                                        If txtLogEditTag2.Text = "" Then
                                                            txtLogEditTag2.Text = stTagName
                                                        Else
                                                            If txtLogEditTag3.Text = "" Then
                                                                txtLogEditTag3.Text = stTagName
                                                            Else
                                                                If txtLogEditTag4.Text = "" Then
                                                                    txtLogEditTag4.Text = stTagName

                                                                End If
                                                            End If
                                                        End If
                                                    End If
                                                End If
                                                ' Boxes 1 to 4 map to columns 17 to 20; a name in
                                                ' none of them, because all four were already taken,
                                                ' has its value dropped.
                                                If stTagName = txtLogEditTag1.Text Then
                                                    grdLog.Item(RowCntr, 17) = stTagValue
                                                Else
                                                    If stTagName = txtLogEditTag2.Text Then
                                                        grdLog.Item(RowCntr, 18) = stTagValue
                                                    Else
                                                        If stTagName = txtLogEditTag3.Text Then
                                                            grdLog.Item(RowCntr, 19) = stTagValue
                                                        Else
                                                            If stTagName = txtLogEditTag4.Text Then
                                                                grdLog.Item(RowCntr, 20) = stTagValue
                                                            End If
                                                        End If
                                                    End If
                                                End If

                                        End Select
                                        ' When no "<" remains after this tag, the record ends even
                                        ' without an <EOR>.
                                        If InStr(inTagEnd, stFileLine, "<") <= 0 Then Exit While

                                    End While
                                End If
                                ' Only the GoTo in the EOR case restarts the outer loop, so
                                ' reaching here, normally or after the limit message, ends
                                ' loading.
                                Exit While
                            End While
                            ' The name is kept only when the file had text after its first line.
                            stLogFileName = openFileDialog.FileName

                            If ask = True Then
                                ' Only a load chosen through the dialog calls SaveIniFile.
                                Call SaveIniFile()
                            End If
                        End If
                    End If
                Catch ex
                    ' Only a file the user picked is reported.
                    If ask Then MsgBox("Unable to read " & .FileName & vbCr & ex.Message, MsgBoxStyle.OkOnly, "Invalid Log File")
                End Try
            End If
        End With

        ' Because the Catch falls through, these lines also run after a failed load: the grid is
        ' shown again, the first row is selected and busy is released, even if the table was
        ' cleared or only partly filled.
        grdLog.Visible = True
        grdLog.CurrentRowIndex = 0
        grdLog.Refresh()
        busy = False
    End Sub


#End Region
End Class
