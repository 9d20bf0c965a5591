' Manages the form's memory list: it saves the list grid to a comma-separated file, logs radio and
' DX text to a list box and a log file, and sends one list entry to the connected radio.
' SaveListFile reads grid columns 1 to 9 for each row, then stores the chosen path in
' stListFileName and calls SaveIniFile. SendList2Radio takes an entry from the current grid row or
' from the edit controls. It turns the mode text into a command byte for the selected radio and
' model, then sends frequency, mode, tone and offset in turn with short delays. Timer polling is
' turned off for the send and turned back on at EndProc. Clicking the grid calls SendList2Radio
' only when track-selected is checked.
Imports SerialNET
Imports System.Data
Imports System.Data.OleDb
Imports Microsoft.WindowsCE.Forms

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes a header line, then one line per row of freqList. Each line holds grid columns 1 to
    ''' 8, each followed by a comma, and column 9 last. A cell that throws when read is written as
    ''' an empty field. For example, a name "Club, North" is saved as "Club. North", so the line
    ''' keeps its field count.
    ''' </summary>
    Private Sub SaveListFile()
        Dim inRow, inCol As Integer
        Dim SWFileOut As System.IO.StreamWriter
        Dim stCell As String
        Dim outData As String

        With saveFileDialog
            .Filter = "List Files (*.csv)|*.csv"
            .FileName = stListFileName
            ' With a saved name the dialog opens in that file's folder; with an empty name the
            ' dialog keeps its default folder.
            If stListFileName.Length > 0 Then .InitialDirectory = System.IO.Path.GetDirectoryName(stListFileName)
            ' Cancel returns before anything is written, so the labels, the modified flag and the
            ' INI file are left unchanged.
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

            If .FileName.Length > 0 Then
                SWFileOut = System.IO.File.CreateText(.FileName)
                SWFileOut.WriteLine("Name,RxFreq,RxMode,Shift,Offset,TnType,TnCode,Show,Notes")
                ' Rows are counted on freqList but read by row index through grdList.
                For inRow = 0 To freqList.Rows.Count - 1
                    outData = ""
                    For inCol = 1 To 8  'replace any commas in strings with periods here
                        Try
                            stCell = Convert.ToString(grdList.Item(inRow, inCol))
                            If InStr(stCell, ",") > 0 Then stCell = Replace(stCell, ",", ".")
                        Catch
                            stCell = ""
                        End Try
                        outData &= stCell & ","
                    Next
                    outData &= Convert.ToString(grdList.Item(inRow, 9))
                    SWFileOut.WriteLine(outData)
                Next
            End If
            SWFileOut.Flush()   'ensure contents of file buffer are written
            SWFileOut.Close()   'close output file
            Me.lblListName.Text = .FileName
            ' Hiding the modified label and clearing boListModified mark the list as matching the
            ' file just written.
            Me.lblListModified.Visible = False
            boListModified = False
            stListFileName = saveFileDialog.FileName
            SaveIniFile()   'save filename to INI file so 'OPEN' not necessary in subsequent sessions
        End With
    End Sub

    ''' <summary>
    ''' When DXLogData is False the text is diagnostic. It appears in lstLog only if radio
    ''' diagnostics is checked, and it goes on to the file only if save-to-log is also checked. When
    ''' DXLogData is True the text goes only to the file, and only if save-to-log is checked.
    ''' </summary>
    Private Sub Save2DXLog(ByRef txt As String, ByVal DXLogData As Boolean)
        ' Static, so it keeps its value between calls. It is True only while the file is being
        ' written or the error is being handled, and any call made in that time returns at once.
        Static boNoRecursion As Boolean
        Dim FileOut As System.IO.StreamWriter

        If boNoRecursion Then Exit Sub
        If DXLogData = False Then
            If Not mnuRadioDiagnostics.Checked Then Exit Sub
            ' Text of 32 characters or more is split into 30-character items: a 70-character line
            ' becomes items of 30, 30 and 10 characters, while a 31-character line stays one item.
            If txt.Length < 32 Then	' Wrap long lines 
                lstLog.Items.Add(txt)
            Else
                For X As Integer = 1 To txt.Length Step 30
                    lstLog.Items.Add(Mid(txt, X, 30))
                Next
            End If
            lstLog.SelectedIndex = lstLog.Items.Count - 1
            If mnuDXClstrAddWhiteSpace.Checked Then lstLog.Items.Add(" ") 'If set, add blank line after each sentence to improve readability
            If mnuSaveDX2Log.Checked = False Then Exit Sub
        Else
            If mnuSaveDX2Log.Checked = False And DXLogData Then Exit Sub
        End If
        boNoRecursion = True
        Try
            ' AppendText creates the file if it does not exist. The writer is closed after each
            ' line, so no handle is kept between calls.
            FileOut = System.IO.File.AppendText(stDXLogFileName)
            FileOut.WriteLine(txt)
            FileOut.Flush()
            FileOut.Close()
        Catch
            ' On a write failure both logging options are unchecked, so later calls neither show
            ' diagnostics nor try the file again, and the log list's background is set to white.
            MsgBox("Error saving data to " & stDXLogFileName & " file." & Chr(13) _
            & "Save Log option turned off.", MsgBoxStyle.OkOnly, "Error")
            Try
                FileOut.Close()
            Catch
            End Try
            mnuRadioDiagnostics.Checked = False : mnuSaveDX2Log.Checked = False
            lstLog.BackColor = Color.White
        End Try
        boNoRecursion = False
    End Sub

    Private Sub grdList_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles grdList.Click
        ' The row is sent before it is highlighted, and only while track-selected is checked.
        If mnuTrackSelected.Checked Then SendList2Radio("LIST")
        grdList.Select(grdList.CurrentRowIndex)
    End Sub

    ''' <summary>
    ''' source "LIST" reads the current grid row and "EDIT" reads the edit controls. Nothing happens
    ''' unless the on-line box is checked. After polling is disabled, every exit passes through
    ''' EndProc, so polling is turned back on.
    ''' </summary>
    Private Sub SendList2Radio(ByVal source As String)
        Dim rowIndex As Integer
        Dim strFreq, strMode, strName, strOffset, strNotes As String
        Dim strToneType, strTone, strDCS As String
        Dim stMHz As String
        Dim modeCmd As Byte  'command sent to set up operating mode
        Dim memLabel As System.Windows.Forms.Label

        If chkOnLine.Checked = False Then Exit Sub
        DisablePolling()
        If btnCtrlScan.Text = "BECN" Then SetScanMode(False)  'disable beacon scanning, if active
        With grdList
            rowIndex = .CurrentRowIndex
            ' With no current row (index -1) the code jumps to EndProc: nothing is sent, but
            ' polling is restored.
            If rowIndex <= -1 Then GoTo EndProc
            Select Case source
                Case "LIST"    'Get data from grid
                    strName = Trim(Convert.ToString(.Item(rowIndex, 1)))
                    strFreq = Convert.ToString(.Item(rowIndex, 2)) 'RX Freq
                    strMode = UCase(Convert.ToString(.Item(rowIndex, 3)))  'Mode
                    ' Shift (column 4) and offset (column 5) are joined into one string, so "+"
                    ' and "0.600" give "+0.600".
                    strOffset = Convert.ToString(grdList.Item(rowIndex, 4)) & Convert.ToString(grdList.Item(rowIndex, 5)) 'Shift & offset
                    strToneType = UCase(Trim(Convert.ToString(grdList.Item(rowIndex, 6))))  'Tone Mode
                    strTone = Trim(Convert.ToString(grdList.Item(rowIndex, 7)))  'Tone freq
                    ' The DCS code keeps the raw column 7 text, before ".0" is added to the tone.
                    strDCS = strTone
                    ' Short whole-number tones get a ".0" added, so "88" becomes "88.0", while
                    ' "88.5" and "1234" are left as they are.
                    If strTone.Length > 0 And strTone.Length < 4 And InStr(strTone, ".") = 0 Then
                        strTone = strTone & ".0"
                    End If
                    strNotes = Convert.ToString(grdList.Item(rowIndex, 9)) 'Notes
                Case "EDIT"
                    strName = Trim(txtListName.Text)
                    strFreq = Trim(txtListRxFreq.Text)
                    strMode = UCase(Trim(cboListRxMode.Text))
                    strOffset = Trim(txtListOffset.Text)
                    strToneType = UCase(Trim(cboListToneType.Text))
                    strTone = Trim(cboListTone.Text)
                    strDCS = Trim(cboListDCS.Text)
                    strNotes = Trim(txtListNotes.Text)
            End Select
        End With

        ChkDecimalFormat(strOffset)
        Try
            ' The first four characters of the trimmed frequency must parse to a nonzero number.
            ' "146.520" gives "146." and 146, so it goes on; "0.000" or text that is not a number
            ' ends at EndProc.
            If Convert.ToSingle(Mid(Trim(strFreq), 1, 4)) = 0 Then GoTo EndProc
        Catch
            GoTo EndProc
        End Try
        FormatFreq(strFreq) 'format currently selected freq for standard display
        SelectBand(strFreq)
        Me.Refresh()
        txtFreqScroll.Text = strFreq : txtFreqScroll.Visible = True
        If strMode <> "" Then
            ' &HFF means no mode found. Mode text with no match for the radio and model keeps this
            ' value, and then no mode command is sent.
            modeCmd = &HFF
            Select Case cboRadio.SelectedIndex
                Case inYaesu
                    Select Case cboModel.SelectedIndex
                        Case inYaesu100
                            Select Case strMode
                                Case "LSB" : modeCmd = 0
                                Case "USB" : modeCmd = 1
                                Case "CW", "RTTY" : modeCmd = 2
                                Case "CWR" : modeCmd = 3
                                Case "AM" : modeCmd = 4
                                Case "DIG" : modeCmd = 5
                                Case "FM" : modeCmd = 6
                            End Select
                        Case inYaesu757
                            Select Case strMode
                                Case "LSB" : modeCmd = 0
                                Case "USB" : modeCmd = 1
                                Case "CW", "RTTY" : modeCmd = 2
                                Case "CWN", "CWR" : modeCmd = 3
                                Case "AM" : modeCmd = 4
                                Case "FM" : modeCmd = 5
                            End Select
                        ' On the 847, DIG and PKT both fall back to code 0 (LSB); the other models
                        ' in this group use 10 and 12.
                        Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                            Select Case strMode
                                Case "LSB" : modeCmd = 0
                                Case "USB" : modeCmd = 1
                                Case "CW", "RTTY" : modeCmd = 2
                                Case "CWR" : modeCmd = 3
                                Case "AM" : modeCmd = 4
                                Case "FM" : modeCmd = 8
                                Case "DIG"
                                    If cboModel.SelectedIndex = inYaesu847 Then
                                        modeCmd = 0  'LSB mode
                                    Else
                                        modeCmd = 10 'DIG-L mode
                                    End If
                                Case "PKT"
                                    If cboModel.SelectedIndex = inYaesu847 Then
                                        modeCmd = 0  'LSB mode
                                    Else
                                        modeCmd = 12 'PKT-L mode
                                    End If
                            End Select
                        Case inYaesu890
                            Select Case strMode
                                Case "LSB" : modeCmd = 0
                                Case "USB" : modeCmd = 1
                                Case "CW", "RTTY" : modeCmd = 2
                                Case "CWN", "CWR" : modeCmd = 3
                                Case "AM" : modeCmd = 4
                                Case "AMN" : modeCmd = 5
                                Case "FM" : modeCmd = 6
                            End Select
                        Case inYaesu1000
                            Select Case strMode
                                Case "LSB" : modeCmd = 0
                                Case "USB" : modeCmd = 1
                                Case "CW", "RTTY" : modeCmd = 2
                                Case "CWR" : modeCmd = 3
                                Case "AM" : modeCmd = 4
                                Case "AMSY" : modeCmd = 5
                                Case "FM" : modeCmd = 6
                                Case "FMW" : modeCmd = 7
                                Case "RTTY" : modeCmd = 8
                                Case "RTTYU" : modeCmd = 9
                                Case "PKT" : modeCmd = 10
                                Case "PKTF" : modeCmd = 11
                            End Select
                    End Select
                ' &H31 to &H39 are the ASCII digits "1" to "9"; no mode here maps to "8".
                Case inKen, inElecraft
                    Select Case strMode
                        Case "LSB" : modeCmd = &H31
                        Case "USB" : modeCmd = &H32
                        Case "CW" : modeCmd = &H33
                        Case "FM" : modeCmd = &H34
                        Case "AM" : modeCmd = &H35
                        Case "FSK", "RTTY" : modeCmd = &H36
                        Case "CWR" : modeCmd = &H37
                        Case "FSKR" : modeCmd = &H39
                    End Select
                Case inIcom
                    Select Case strMode
                        Case "LSB" : modeCmd = &H0
                        Case "USB" : modeCmd = &H1
                        Case "AM" : modeCmd = &H2
                        Case "CW" : modeCmd = &H3
                        Case "RTTY" : modeCmd = &H4
                        Case "FM" : modeCmd = &H5
                        Case "CWR" : modeCmd = &H7
                        Case "RTTYR" : modeCmd = &H8
                    End Select
            End Select
            If modeCmd < 255 Then
                Try
                    ' stMHz is the whole-MHz part, e.g. "146.520" gives "146".
                    stMHz = Trim(Mid(strFreq, 1, InStr(strFreq, ".") - 1))
                Catch
                End Try
                ' "146.520" gives 146, so SetMode runs; "88.100" gives 88, inside the range, so no
                ' mode command is sent. If strFreq has no period, Mid throws on its negative
                ' length, stMHz stays Nothing, it converts to 0, and SetMode runs.
                If Convert.ToSingle(stMHz) > 75.9 And Convert.ToSingle(stMHz) < 108 Then 'mode change msg for split operation not needed if FM band
                    strFreq = strFreq
                Else
                    SetMode(modeCmd, strFreq)
                    DelayTime(50)
                End If
            End If
        End If
        ' The frequency is sent after any mode change and its 50 ms delay.
        TxFreq(strFreq) 'send data to radio
        txtFreq.Text = strFreq
        txtFreqScroll.Text = strFreq : txtFreqScroll.Visible = False
        ResetScope(strFreq)
        Try 'Toneswitch stuff is to prevent 'enter' in value member field, which would result in selected freq also being sent to radio
            ' Tone and offset are set only when the main mode box reads "FM". Any exception here
            ' is swallowed, so the name, notes and memory labels below are still updated.
            If cboMode.Text = "FM" Then 'turn on tone switch for FM mode, if not already done
                cboToneType.ValueMember = "SENDLIST2RADIO"
                Select Case UCase(strToneType) 'test for current setting on grid of radio & set accordingly
                    ' The index chosen depends on radio and model: "TONE" selects index 1 on a
                    ' Kenwood or Elecraft and index 2 on an Icom.
                    Case "T-ENCODE" : cboToneType.SelectedIndex = 1 : cboTone.Text = strTone  'tone switch = ENC
                    Case "T-ENC/DEC", "TONE"
                        Select Case cboRadio.SelectedIndex
                            Case inYaesu
                                Select Case cboModel.SelectedIndex
                                    Case inYaesu100, inYaesu817, inYaesu847, inYaesu857, inYaesu897 : cboToneType.SelectedIndex = 2
                                    Case inYaesu890, inYaesu1000 : cboToneType.SelectedIndex = 1
                                End Select
                            Case inKen, inElecraft : cboToneType.SelectedIndex = 1
                            Case inIcom : cboToneType.SelectedIndex = 2
                        End Select
                        cboTone.Text = strTone
                    Case "DCS"
                        Select Case cboRadio.SelectedIndex
                            Case inYaesu
                                Select Case cboModel.SelectedIndex
                                    Case inYaesu100, inYaesu817, inYaesu847, inYaesu857, inYaesu897 : cboToneType.SelectedIndex = 3
                                    ' Yaesu models outside the first group jump to the default
                                    ' branch, which turns tone off and clears both tone strings,
                                    ' so cboDCS is left empty.
                                    Case Else : GoTo SetDefault
                                End Select
                            Case inIcom : cboToneType.SelectedIndex = 3
                            Case Else
SetDefault:                     cboToneType.SelectedIndex = 0
                                strDCS = ""
                                strTone = ""
                        End Select
                        cboDCS.Text = strDCS
                    Case Else : cboToneType.SelectedIndex = 0 : cboTone.Text = "" 'Tone switch=Off
                End Select
                txtTxOffset.Text = strOffset
                cboToneType.ValueMember = ""
                DelayTime(50)  'delay needed to get tone data sent after mode change
                ' Tone goes first and offset second, with a 50 ms delay before each.
                TxTone()       'setting tone sends current offset also
                DelayTime(50)  'delay needed to get tone data sent after mode change
                TxOffset(False) 'set offset  (false=don't store this value in form's 'current value' var
            End If
        Catch
        End Try
        ' An empty name shows stDefaultName; empty notes clear the notes label.
        If strName.Length > 0 Then
            lblName.Text = strName
        Else
            lblName.Text = stDefaultName
        End If
        If strNotes.Length > 0 Then
            lblNotes.Text = strNotes
        Else
            lblNotes.Text = ""
        End If
        memLabel = lblMem
        memLabel.Visible = True
        ' Shows the row number counted from 1, so row index 0 shows "M#1". In "EDIT" mode this is
        ' still the grid's current row.
        memLabel.Text = "M#" & Convert.ToString(rowIndex + 1)
EndProc:
        memLabel = Nothing  'release object resources
        ' Reached both after a full send and after each early jump to EndProc, so polling always
        ' restarts once it has been disabled.
        EnableTmrPoll()
    End Sub

End Class
