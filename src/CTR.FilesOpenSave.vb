' Loads and saves the form's files: a DX cluster log shown in lstLog, a comma-separated frequency
' list loaded into freqList and grdList, and a settings file with one value per line, CTR_ini.txt
' under stRootPath. Opening and saving use the shared openFileDialog and saveFileDialog, whose
' FileName is seeded from the remembered name (stDXLogFileName or stListFileName) so the last file
' is offered again. A list opened through the dialog and a saved DX log both call SaveIniFile, so
' the new file name is written into the settings file. Boolean busy flags stop OpenListFile and
' SaveIniFile from being re-entered, and the mnuSaveDX2Log check mark and lstLog's background
' color together show whether the visible log has been saved.
Imports System.IO
Imports SerialNET
Imports System.Net.Sockets
Imports Microsoft.WindowsCE.Forms
Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Replaces lstLog's contents with every line of a chosen text file, in order. After a save by
    ''' SaveDXLogFile, reopening that file shows the blank line, the two lines starting with
    ''' "&gt;&gt;" and the second blank line it wrote as ordinary items above the log lines.
    ''' </summary>
    Private Sub OpenDXLogFile()
        Dim LogReader As System.IO.StreamReader
        Dim sLine As String

        With openFileDialog
            'Save current filename before calling Dialog

            '* localize FileDialogs
            .FileName = stDXLogFileName
            .InitialDirectory = "\My Documents\CTR\"

            ' Dialog Parameters
            .Filter = "DX Log Files (*.txt)|*.txt"

            ' Call the ShowDialog method to show the dialog box.
            Dim userClickedOK As DialogResult = .ShowDialog()

            ' Process input if the user clicked OK.
            If userClickedOK = DialogResult.Cancel Then
            Else
                ' An OK with an empty name leaves the list untouched but still clears the saved
                ' mark below.
                If .FileName.Length > 0 Then
                    ' The marker stays set for the whole load and is reset once the Try ends,
                    ' whether the loop ended at end of file or the file failed to open.
                    lstLog.ValueMember = "OPENDXLOGFILE" 'Change to base list to the log file
                    ' Hidden while items are added one by one, and shown again by the last
                    ' statement of the method.
                    lstLog.Visible = False
                    ' Try opening the file and assign to my StreamReader
                    lstLog.Items.Clear()
                    Try
                        LogReader = File.OpenText(.FileName)
                        ' The loop has no exit condition, so it ends only through an exception,
                        ' and the Catch block is the only place the reader, if the file opened at
                        ' all, gets closed. Anything
                        ' that ends the loop another way must close the reader too.
                        Do
                            sLine = LogReader.ReadLine
                            lstLog.Items.Add(sLine)
                        Loop

                    Catch
                        ' If OpenText itself failed, LogReader is still Nothing and there is
                        ' nothing to close. The lines read before the exception stay in the list.
                        If LogReader IsNot Nothing Then LogReader.Close()
                    End Try
                    lstLog.ValueMember = "" 'change list back to default list
                End If

                'Set the menu to unchecked becuase we just opened the LogFile has not been saved yet
                Me.mnuSaveDX2Log.Checked = False
                ' White pairs with the unchecked menu item. SaveDXLogFile sets Wheat and a check
                ' mark after a successful save, so the color shows whether the shown log has been
                ' written to a file.
                Me.lstLog.BackColor = Color.White
            End If
        End With
        ' Runs on the Cancel path as well, so the list hidden for loading is shown again whichever
        ' branch ran.
        lstLog.Visible = True

    End Sub

    'Routine to OpenListFile
    Private Sub OpenListFile(ByVal ask As Boolean)
        ' Loads a CSV frequency list into freqList and grdList. With ask True the user picks the
        ' file, and a successful load is recorded through SaveIniFile. With ask False the dialog
        ' is skipped, the remembered stListFileName is loaded directly, and read errors produce no
        ' message. Each row gets its 1-based number in column 0 and up to nine fields in columns 1
        ' to 9.
        Dim inCnt As Integer
        Dim inLst As Integer
        Dim inComma As Integer
        Dim stRecord As String
        Dim stChar As String
        Dim inStart As Integer
        Dim inCnt2 As Integer
        ' Set by ChkFilesModified below. When it comes back True, the method leaves before showing
        ' any dialog, so unsaved changes to the current list are not replaced.
        Dim boFileChanged As Boolean
        ' This guards against a second call while one is running. Every exit below, including the
        ' early ones, goes through DoneNg to clear the flag.
        If boOpenListBusy = True Then Exit Sub
        boOpenListBusy = True
        ' Display a dialog box so the user can select a file.
        'See if the current list needs to be saved before opening a file
        ChkFilesModified(boFileChanged)

        'Exit cue if file modification needs to be saved
        If boFileChanged Then GoTo DoneNg

        With openFileDialog
            'Save current filename before calling Dialog
            .FileName = stListFileName

            ' Dialog Parameters
            If ask Then
                ' The directory and filter are set only when the dialog is shown, so with ask
                ' False they play no part.
                .InitialDirectory = "\My Documents\CTR\"
                .Filter = "List Files (*.csv)|*.csv"

                ' Call the ShowDialog method to show the dialog box.
                Dim userClickedOK As DialogResult = .ShowDialog()
                ' Process input if the user clicked OK.
                If userClickedOK = DialogResult.Cancel Then GoTo DoneNg
            End If
            ' With ask False this is the remembered list name, so an empty stListFileName loads
            ' nothing but still shows and refreshes the grid below.
            If .FileName.Length > 0 Then
                Dim myInput As System.IO.StreamReader
                Try
                    ' Try opening the file and assign to my StreamReader
                    myInput = File.OpenText(.FileName)
                    Dim stLine As String = myInput.ReadLine()
                    ' The first line is the header. It must contain "NAME", in any case, starting
                    ' at column 1 to 3. For example "NAME,FREQ" matches at 1 and "\"Name\",..."
                    ' matches at 2. The header also primes stLine so the loop below is
                    ' entered.
                    If stLine <> "" And InStr(UCase(stLine), "NAME") > 0 _
                        And InStr(UCase(stLine), "NAME") < 4 Then
                        ' From here the old list is discarded. The grid is hidden while rows are
                        ' added, freqList is emptied and the modified marker is cleared, because
                        ' the rows now match the file.
                        grdList.Visible = False
                        freqList.Clear()
                        lblListModified.Visible = False
                        boListModified = False
                        lblListName.Text = .FileName
                        inLst = 0
                        ' The header primes stLine. Inside the loop stLine becomes the current
                        ' data record. At end of file ReadLine returns Nothing, Trim of that is
                        ' "", and the Exit Do below ends the loop.
                        Do Until Trim(stLine) = ""
                            ' When regKey is blank, loading stops after three rows with a message.
                            ' Those rows are kept, and the file is closed normally after the loop.
                            If Trim(regKey) = "" And inLst >= 3 Then
                                MsgBox("This program is not registered." & vbCr & _
                                       "It is limited to 3 frequencies on the Frequency List." & _
                                       vbCr & vbCr & _
                                       "To register this program, visit" & vbCr & _
                                       "www.vendor.example", MsgBoxStyle.OkOnly, "DEMO VERSION LIMIT")
                                Exit Do
                            End If
                            stRecord = myInput.ReadLine()
                            stLine = ""

                            ' Every double quote is removed before splitting, so the record
                            ' "A","14.200" becomes A,14.200. A comma inside quotes still separates
                            ' fields, because the quotes are gone before the split.
                            If InStr(stRecord, Chr(34)) > 0 Then
                                For inCnt2 = 1 To stRecord.Length
                                    stChar = Mid(stRecord, inCnt2, 1)
                                    If stChar <> Chr(34) Then
                                        stLine = stLine & stChar
                                    End If
                                Next
                            Else
                                stLine = stRecord
                            End If
                            If Trim(stLine) <> "" Then
                                ' A new freqList row is appended first. Then the cells of grid row
                                ' inLst are written, column 0 with the 1-based row number, after
                                ' which inLst counts the rows loaded.
                                newRow = freqList.NewRow
                                freqList.Rows.Add(newRow)
                                With grdList
                                    inComma = 1
                                    .Item(inLst, 0) = inLst + 1
                                    inLst += 1
                                    inStart = 1
                                    For inCnt = 1 To 9
                                        ' inStart is the 1-based start of the field and inComma is the
                                        ' next comma, or Length + 1 when there is none. For
                                        ' "A,14.200,,USB" the fields are "A", "14.200", "" and
                                        ' "USB". Fields 5 to 9 are "", because InStr returns 0
                                        ' once inStart passes the end. Fields after the ninth are
                                        ' dropped.
                                        inComma = InStr(inStart, stLine, ",")
                                        ' Without a further comma, the field runs to the end of
                                        ' the line.
                                        If inComma < 1 Then inComma = stLine.Length + 1
                                        ' When inStart is at or past inComma, the field is empty:
                                        ' either two adjacent commas, as in ",,", or the line is
                                        ' used up.
                                        If inStart < inComma Then
                                            stRecord = Trim(Mid(stLine, inStart, inComma - inStart))
                                            If stRecord = "," Then stRecord = ""
                                        Else
                                            stRecord = ""
                                        End If
                                        ' Field 2 goes through FormatFreq and field 5 through
                                        ' ChkDecimalFormat before it is stored. Both receive the
                                        ' trimmed text, and whatever is left in stRecord is what
                                        ' the cell gets.
                                        Select Case inCnt
                                            Case 2
                                                FormatFreq(stRecord)
                                            Case 5
                                                ChkDecimalFormat(stRecord)
                                        End Select
                                        .Item(inLst - 1, inCnt) = stRecord
                                        ' The next field starts just after this comma. After the
                                        ' last field this points past the end, so later fields
                                        ' come out empty.
                                        inStart = inComma + 1

                                    Next inCnt
                                End With
                            Else
                                ' A blank record, including end of file, ends the list, so any
                                ' lines after a blank line are not read.
                                Exit Do
                            End If
                        Loop
                        'Close the file and save the name
                        myInput.Close()
                        ' The loaded name becomes the one offered next time. Only a load through
                        ' the dialog writes it to the settings file.
                        stListFileName = openFileDialog.FileName
                        If ask Then SaveIniFile()

                    Else
                        ' A file whose header has no NAME near the start leaves the current list
                        ' in place, because the grid was never hidden or cleared.
                        MsgBox(.FileName & " is not a valid CTR List file.", MsgBoxStyle.OkOnly, _
                        "Invalid List File")
                        myInput.Close()
                    End If
                Catch exp As System.Exception
                    ' myInput is Nothing when OpenText failed.
                    If myInput IsNot Nothing Then myInput.Close()
                    ' Only a file the user picked is reported.
                    If ask Then MsgBox("Unable to read " & .FileName & vbCr & exp.Message, MsgBoxStyle.OkOnly, "Invalid List File")
                End Try

            End If
        End With
        ' This runs on every path that got past the dialog, including an invalid header or a
        ' read error. Any rows loaded before an error stay in the grid.
        grdList.Visible = True
        ' Selects the first row and redraws the grid after it was hidden during the load.
        grdList.CurrentRowIndex = 0
        grdList.Refresh()

DoneNg:
        boOpenListBusy = False
    End Sub

    ''' <summary>
    ''' This menu handler only delegates; SaveListFile does the writing.
    ''' </summary>
    Private Sub mnuSaveList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSaveList.Click

        SaveListFile()

    End Sub

    ''' <summary>
    ''' Rewrites stRootPath &amp; "CTR_ini.txt" from scratch, one setting per line in a fixed order,
    ''' starting with the header "CTR_INI FILE". Position is the only key, so any reader must follow
    ''' the same order, and adding, removing or reordering a write shifts every later setting.
    ''' Nothing is written unless cboRadio has a selection, and every error is absorbed here instead
    ''' of reaching the caller.
    ''' </summary>
    Private Sub SaveIniFile()
        Dim MyMsgBoxResult As MsgBoxResult
        Dim myOutput As StreamWriter

        ' This is a re-entry guard. The outer Try with its empty Catch ensures the flag is cleared
        ' at the end.
        If boSaveIniBusy Then Exit Sub
        boSaveIniBusy = True
        Try
            If cboRadio.SelectedIndex > -1 Then

                ' Try creating the file and assign to my StreamWriter
                Try
                    ' CreateText truncates an existing file, so a failure partway through leaves
                    ' only the lines written up to that point.
                    myOutput = File.CreateText(stRootPath & "CTR_ini.txt")
                    myOutput.WriteLine("CTR_INI FILE")
                    ' An empty call sign is stored as DEMO. A non-empty one is trimmed and
                    ' upper-cased.
                    If txtCall.Text <> "" Then
                        myOutput.WriteLine(UCase(Trim(txtCall.Text)))
                    Else
                        myOutput.WriteLine("DEMO")
                    End If
                    myOutput.WriteLine(regKey)

                    ' Combo boxes are stored by SelectedIndex, so -1 is written when nothing is
                    ' selected. Changing the order of a combo's items changes what a stored index
                    ' means.
                    myOutput.WriteLine(Convert.ToString(cboRadio.SelectedIndex))
                    myOutput.WriteLine(Convert.ToString(cboBand.SelectedIndex))
                    myOutput.WriteLine(Convert.ToString(cboMode.SelectedIndex))
                    myOutput.WriteLine(Convert.ToString(cboScanType.SelectedIndex))
                    myOutput.WriteLine(Convert.ToString(cboSliderRes.SelectedIndex))


                    ' Empty text values are written as a single space so each setting still takes
                    ' one line. The same rule applies to the other file names and the key texts
                    ' below.
                    If Trim(stListFileName) <> "" Then
                        myOutput.WriteLine(stListFileName)
                    Else
                        myOutput.WriteLine(" ")
                    End If

                    myOutput.WriteLine(Convert.ToString(grdList.CurrentRowIndex))
                    myOutput.WriteLine(Convert.ToString(SerialPort.BaudRate))
                    myOutput.WriteLine(Convert.ToString(SerialPort.ComPort))
                    myOutput.WriteLine(Convert.ToString(inScanSpeed))
                    myOutput.WriteLine(Convert.ToString(inSMtrThreshold))
                    myOutput.WriteLine(Convert.ToString(inScanType))
                    myOutput.WriteLine(Convert.ToString(inScanPause))
                    myOutput.WriteLine(Convert.ToString(inPollSpeed))
                    Dim stTmp As String = ""
                    ' Each cluster address is followed by a space, so two items a and b give "a b
                    ' ".
                    For inCnt As Integer = 0 To cboDXClstrAdrs.Items.Count - 1

                        stTmp = stTmp & cboDXClstrAdrs.GetItemText(cboDXClstrAdrs.Items(inCnt)) & " "
                    Next
                    myOutput.WriteLine(stTmp)
                    myOutput.WriteLine(Convert.ToString(cboDXClstrAdrs.SelectedIndex))
                    stTmp = ""
                    ' Transmit-data items end in "^", including the last. An empty combo writes an
                    ' empty line.
                    For inCnt As Integer = 0 To cboDXClstrTxData.Items.Count - 1

                        stTmp = stTmp & cboDXClstrTxData.GetItemText(cboDXClstrTxData.Items(inCnt)) & "^"
                    Next
                    myOutput.WriteLine(stTmp)
                    stTmp = ""
                    ' One "^"-terminated entry is written per checked band box, in fixed order
                    ' from 160 to 440. For example, 80 and 20 checked give "80^20^", and no box
                    ' checked writes a single space.
                    If chkDX160.Checked = True Then stTmp = stTmp & "160" & "^"
                    If chkDX80.Checked = True Then stTmp = stTmp & "80" & "^"
                    If chkDX60.Checked = True Then stTmp = stTmp & "60" & "^"
                    If chkDX40.Checked = True Then stTmp = stTmp & "40" & "^"
                    If chkDX30.Checked = True Then stTmp = stTmp & "30" & "^"
                    If chkDX20.Checked = True Then stTmp = stTmp & "20" & "^"
                    If chkDX17.Checked = True Then stTmp = stTmp & "17" & "^"
                    If chkDX15.Checked = True Then stTmp = stTmp & "15" & "^"
                    If chkDX12.Checked = True Then stTmp = stTmp & "12" & "^"
                    If chkDX10.Checked = True Then stTmp = stTmp & "10" & "^"
                    If chkDX6.Checked = True Then stTmp = stTmp & "6" & "^"
                    If chkDX2.Checked = True Then stTmp = stTmp & "2" & "^"
                    If chkDX220.Checked = True Then stTmp = stTmp & "220" & "^"
                    If chkDX440.Checked = True Then stTmp = stTmp & "440" & "^"
                    If stTmp = "" Then stTmp = " "
                    myOutput.WriteLine(stTmp)
                    myOutput.WriteLine(Convert.ToString(inIcomAdrs))
                    If Trim(stLogFileName) = "" Then
                        myOutput.WriteLine(" ")
                    Else
                        myOutput.WriteLine(stLogFileName)
                    End If
                    If Trim(stDXLogFileName) = "" Then
                        myOutput.WriteLine(" ")
                    Else
                        myOutput.WriteLine(stDXLogFileName)
                    End If

                    ' Booleans go through Convert.ToString and are written as "True" or "False".
                    myOutput.WriteLine(Convert.ToString(mnuDXClstrAddWhiteSpace.Checked))
                    ' The date order is coded as 2, 3 or 4 for the three menu choices, with the
                    ' first checked one winning, and as 1 when none of them is checked.
                    If mnuDDMMYYYY.Checked Then
                        myOutput.WriteLine("2")
                    ElseIf mnuYYYYMMDD.Checked Then
                        myOutput.WriteLine("3")
                    ElseIf mnuYYYYDDMM.Checked Then
                        myOutput.WriteLine("4")
                    Else
                        myOutput.WriteLine("1")
                    End If
                    myOutput.WriteLine(Convert.ToString(chkUseCBOMode.Checked))
                    myOutput.WriteLine(Convert.ToString(mnuAutoAnnounce.Checked))
                    myOutput.WriteLine(txtScanStart.Text)
                    myOutput.WriteLine(txtScanEnd.Text)

                    myOutput.WriteLine(Convert.ToString(mnuTrackSelected.Checked))
                    myOutput.WriteLine(Convert.ToString(cboModel.SelectedIndex))
                    myOutput.WriteLine(Convert.ToString(mnuDecimalComma.Checked))
                    If stHostAdrs.Length > 0 Then
                        myOutput.WriteLine(stHostAdrs)
                    Else
                        myOutput.WriteLine("127.0.0.1")
                    End If
                    If stHostPort.Length > 0 Then
                        myOutput.WriteLine(stHostPort)
                    Else
                        myOutput.WriteLine("50000")
                    End If
                    myOutput.WriteLine(Convert.ToString(boComMode))

                    myOutput.WriteLine(Convert.ToString(mnuGetPrevSpots.Checked))
                    If Trim(txtFreq.Text) <> "" Then
                        myOutput.WriteLine(txtFreq.Text)
                    Else
                        myOutput.WriteLine(" ")
                    End If

                    '* 4-14-07 Eliminated save modes
                    myOutput.WriteLine(" ")
                    ' These two space lines store no value and hold the positions of the settings
                    ' written after them.
                    myOutput.WriteLine(" ") 'scan type

                    stTmp = ""
                    For inCnt As Integer = 0 To cboHistory.Items.Count - 1
                        stTmp = stTmp & Convert.ToString(cboHistory.Items(inCnt)) & "^"
                    Next
                    ' Each history item adds its text plus "^", so a length over 1 means real
                    ' content. An empty combo, or a single empty item, writes a space.
                    If stTmp.Length > 1 Then
                        myOutput.WriteLine(stTmp)
                    Else
                        myOutput.WriteLine(" ")
                    End If

                    myOutput.WriteLine(Convert.ToString(inDemoCntr))

                    myOutput.WriteLine(Convert.ToString(mnuHardwarePTT.Checked))
                    myOutput.WriteLine(Convert.ToString(mnuSoftwarePTT.Checked))
                    myOutput.WriteLine(Convert.ToString(inPTTTimeoutMax))
                    ' The adapter type is written as a fixed name for indexes 2 and 1, and as a
                    ' space for any other index, including -1.
                    Select Case cboBTType.SelectedIndex
                        Case 2
                            myOutput.WriteLine("Roving Networks")
                        Case 1
                            myOutput.WriteLine("BlueRadios")
                        Case Else
                            myOutput.WriteLine(" ")
                    End Select

                    ' This combo is written as its text, not its index, unlike the others.
                    myOutput.WriteLine(cboKeyWPM.Text)

                    ' The sixteen texts from stKeyCQ1 through stKeyM6 each take one line, in this
                    ' order, with a space for an empty one.
                    If Trim(stKeyCQ1) <> "" Then
                        myOutput.WriteLine(stKeyCQ1)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyCQ2) <> "" Then
                        myOutput.WriteLine(stKeyCQ2)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyCT1) <> "" Then
                        myOutput.WriteLine(stKeyCT1)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyCT2) <> "" Then
                        myOutput.WriteLine(stKeyCT2)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyTnx) <> "" Then
                        myOutput.WriteLine(stKeyTnx)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyRST) <> "" Then
                        myOutput.WriteLine(stKeyRST)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyQTH) <> "" Then
                        myOutput.WriteLine(stKeyQTH)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyName) <> "" Then
                        myOutput.WriteLine(stKeyName)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyBrag) <> "" Then
                        myOutput.WriteLine(stKeyBrag)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyBk2U) <> "" Then
                        myOutput.WriteLine(stKeyBk2U)
                    Else
                        myOutput.WriteLine(" ")
                    End If

                    If Trim(stKeyM1) <> "" Then
                        myOutput.WriteLine(stKeyM1)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyM2) <> "" Then
                        myOutput.WriteLine(stKeyM2)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyM3) <> "" Then
                        myOutput.WriteLine(stKeyM3)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyM4) <> "" Then
                        myOutput.WriteLine(stKeyM4)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyM5) <> "" Then
                        myOutput.WriteLine(stKeyM5)
                    Else
                        myOutput.WriteLine(" ")
                    End If
                    If Trim(stKeyM6) <> "" Then
                        myOutput.WriteLine(stKeyM6)
                    Else
                        myOutput.WriteLine(" ")
                    End If

                    myOutput.WriteLine(Convert.ToString(cboKeyMode.SelectedIndex))
                    myOutput.WriteLine(Convert.ToString(cboKeyOutput.SelectedIndex))
                    myOutput.WriteLine(Convert.ToString(cboKeySideTone.SelectedIndex))
                    myOutput.WriteLine(Convert.ToString(cboKeyFarnsSpd.SelectedIndex))
                    myOutput.WriteLine(Convert.ToString(chkKeySwap.Checked))
                    myOutput.WriteLine(Convert.ToString(chkKeyAutoSpace.Checked))
                    myOutput.WriteLine(Convert.ToString(chkKeyCTSpacing.Checked))
                    ' The keyboard choice is coded 2, 1 or 0, with the first checked menu item
                    ' winning.
                    If mnuKeyUsePPCKeybd.Checked Then
                        myOutput.WriteLine("2")
                    ElseIf mnuKeyboard2.Checked Then
                        myOutput.WriteLine("1")
                    Else
                        myOutput.WriteLine("0")
                    End If

                    stTmp = ""
                    ' The five button-bar collections are each written as one "^"-terminated line,
                    ' items in index order.
                    For inCnt As Integer = 0 To btnBarFreq.Count - 1
                        stTmp = stTmp & Convert.ToString(btnBarFreq.Item(inCnt)) & "^"
                    Next
                    myOutput.WriteLine(stTmp)
                    stTmp = ""
                    For inCnt As Integer = 0 To btnBarMode.Count - 1
                        stTmp = stTmp & Convert.ToString(btnBarMode.Item(inCnt)) & "^"
                    Next
                    myOutput.WriteLine(stTmp)
                    stTmp = ""
                    For inCnt As Integer = 0 To btnBarTone.Count - 1
                        stTmp = stTmp & Convert.ToString(btnBarTone.Item(inCnt)) & "^"
                    Next
                    myOutput.WriteLine(stTmp)
                    stTmp = ""
                    For inCnt As Integer = 0 To btnBarToneType.Count - 1
                        stTmp = stTmp & Convert.ToString(btnBarToneType.Item(inCnt)) & "^"
                    Next
                    myOutput.WriteLine(stTmp)
                    stTmp = ""
                    For inCnt As Integer = 0 To btnBarTxOffset.Count - 1
                        stTmp = stTmp & Convert.ToString(btnBarTxOffset.Item(inCnt)) & "^"
                    Next
                    myOutput.WriteLine(stTmp)
                    myOutput.WriteLine(Convert.ToString(mnuAnnounceCall.Checked))
                    myOutput.WriteLine(Convert.ToString(mnuEnableHdwareBtns.Checked))

                    ' The file is complete only once this Flush and Close on the success path have
                    ' run.
                    myOutput.Flush()
                    myOutput.Close()
                Catch
                    ' The message appears for any error in the writes above, including a failure
                    ' to create the file.
                    MyMsgBoxResult = MsgBox("The CTR_ini file failed to save. Make sure that it is not opened in another program.", MsgBoxStyle.OkOnly, "Save Error")
                    ' The nested Try absorbs any error from flushing or closing, which also covers
                    ' a writer that was never created.
                    Try 'bypasses error msg but then which do we display??
                        myOutput.Flush()
                        myOutput.Close()
                    Catch exp As System.Exception
                    End Try
                End Try
            End If

        Catch
        End Try
        ' Reached whatever happened above, since both Catch blocks swallow their errors.
        boSaveIniBusy = False

    End Sub

    'Save the DX cluster log to a text file the user picks; the dialog starts in \My Documents\CTR\
    Private Sub SaveDXLogFile()

        ' Overwrites the chosen file with a four-line header (a blank line, the title with
        ' stVersion, the current UTC time, another blank line), followed by each lstLog item on
        ' its own line.
        Dim MyMsgBoxResult As MsgBoxResult
        Dim myDXOutput As StreamWriter
        Dim inCntr As Integer


        With saveFileDialog
            .Filter = "DX Log Files (*.txt)|*.txt"

            .FileName = stDXLogFileName
            .InitialDirectory = "\My Documents\CTR\"


            '...and show the dialog box.  If the user selects OK back
            'from the dialog, .FileName will contain the name of the 
            'file to save to (including the full path).  
            ' Call the ShowDialog method to show the dialog box.
            Dim userClickedOK As DialogResult = .ShowDialog()
            ' Cancel and an empty name both leave the file, the menu check and the color
            ' untouched.
            If userClickedOK = DialogResult.Cancel Then

            ElseIf .FileName.Length > 0 Then
                ' Try creating the file and assign to my StreamWriter
                Try
                    myDXOutput = File.CreateText(.FileName)
                    myDXOutput.WriteLine(" ")
                    myDXOutput.WriteLine(">> CTR-DX Cluster Log " & stVersion)
                    myDXOutput.WriteLine(">> " & DateTime.UtcNow)
                    myDXOutput.WriteLine(" ")
                    For inCntr = 0 To lstLog.Items.Count - 1
                        myDXOutput.WriteLine(Convert.ToString(lstLog.Items(inCntr)))
                    Next
                    myDXOutput.Flush()
                    myDXOutput.Close()
                    ' On success, the check mark and Wheat background mark the log as saved, and
                    ' the file name is remembered and written to the settings file through
                    ' SaveIniFile.
                    mnuSaveDX2Log.Checked = True
                    Me.lstLog.BackColor = Color.Wheat
                    stDXLogFileName = .FileName
                    SaveIniFile()
                Catch
                    ' On a failure to create or write the file, the saved marks are cleared. A
                    ' writer that was created is flushed and closed, so lines already written stay
                    ' in the file.
                    MyMsgBoxResult = MsgBox("Failed to open " & .FileName, MsgBoxStyle.OkOnly, "File Open Fail")
                    mnuSaveDX2Log.Checked = False
                    Me.lstLog.BackColor = Color.White
                    If myDXOutput IsNot Nothing Then
                        myDXOutput.Flush()
                        myDXOutput.Close()
                    End If
                End Try
            End If
        End With

    End Sub

End Class
