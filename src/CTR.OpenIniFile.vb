' Loads the program's saved settings from CTR_ini.txt in stRootPath and applies them to the form's
' controls, menu captions and fields. The first line must begin with the header "CTR_INI FILE" in
' any case. Each later line is a setting whose meaning comes only from its position, counted by
' lineCnt, and reading stops at the first empty line or at end of file. Some settings depend on
' earlier ones, such as menu captions that show the S-meter threshold or host address. List and
' log files named in the settings are opened only after the reader is closed, and any exception
' while reading shows an options message and ends the reading.
Imports Microsoft.VisualBasic
Imports System
Imports System.IO
Imports System.IO.Ports
Imports System.Data.SqlTypes
Imports System.Windows.forms
Imports System.Threading.Thread
Imports System.Drawing.Point
Imports System.Math
Imports System.Data.OleDb
Imports SerialNET

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The format is strictly positional: the Nth non-header line is setting N. A new setting must
    ''' therefore go at the end, or every later setting would be read into the wrong control.
    ''' Because one outer Try wraps the whole read, an exception on any line stops the reading
    ''' there, and all later settings keep their current values.
    ''' </summary>
    Private Sub OpenIniFile()
        ' open the ini file to get starting values for user setups.

        Dim LineCnt As Integer
        ' Holds each line read. ReadLine returns Nothing at end of file, and VB's = treats Nothing
        ' as equal to "", so end of file and a blank line both end the loop.
        Dim Line As String
        ' Set when settings 8 and 22 name a file, so the list and log files are opened only after
        ' every setting has been read.
        Dim ListFileCheck As Boolean = False
        Dim LogFileCheck As Boolean = False
        Dim TempStr As String
        Dim i As Integer
        ' Row of the list grid to select after the list file opens. It comes from setting 9, which
        ' follows the list file name.
        Dim ViewEntry As Integer
        Dim ReadSR As StreamReader

        Dim MsgWinReponse As MsgBoxResult
        Try
            ' If the file is missing or cannot be opened, the outer Catch runs, shows the options
            ' message and leaves ReadSR as Nothing.
            ReadSR = File.OpenText(stRootPath & "CTR_ini.txt")
            Line = ReadSR.ReadLine
            ' The header is not counted, so the first line after it is setting 1.
            lineCnt = 1

            ' If the header does not match, no setting is applied and no list or log file is
            ' opened. The file is still closed and no message is shown.
            If Line <> "" And UCase(Mid(Line, 1, 12)) = "CTR_INI FILE" Then
                ' The While test is only checked on entry. The Exit Do below is what ends the
                ' loop, and it runs before the Select, so an empty line is never treated as a
                ' setting.
                Do While Line <> ""
                    Line = ReadSR.ReadLine
                    If Line = "" Then Exit Do

                    ' Counts above 77 match no Case, so extra lines are read and counted without
                    ' effect.
                    Select Case lineCnt
                        Case 1
                            ' The call sign is stored in upper case whatever case the file uses.
                            txtCall.Text = UCase(Line)
                        Case 2
                            regKey = Line
                        Case 3
                            ' Settings 3 to 7 are stored combo indexes. A non-numeric value throws
                            ' FormatException, and an index outside the combo's items throws
                            ' ArgumentOutOfRangeException. Either one ends the reading through the
                            ' outer Catch.
                            cboRadio.SelectedIndex = Convert.ToInt32(Line)
                        Case 4
                            cboBand.SelectedIndex = Convert.ToInt32(Line)
                        Case 5
                            cboMode.SelectedIndex = Convert.ToInt32(Line)
                        Case 6
                            cboScanType.SelectedIndex = Convert.ToInt32(Line)
                        Case 7
                            cboSliderRes.SelectedIndex = Convert.ToInt32(Line)
                        Case 8
                            ' The name is only recorded here. OpenListFile runs after the loop,
                            ' once ViewEntry from setting 9 is also known.
                            stListFileName = Trim(Line)
                            If stListFileName <> "" Then
                                ListFileCheck = True
                            End If
                        Case 9
                            ViewEntry = Convert.ToInt32(Line)
                        Case 10
                            SerialPort.BaudRate = Convert.ToInt32(Line)
                        Case 11
                            SerialPort.ComPort = Convert.ToInt32(Line)
                        Case 12
                            inScanSpeed = Convert.ToInt32(Line)
                            ' The caption shows the value in milliseconds, for example 250 gives
                            ' "Scan Speed=250 mS".
                            mnuScanSpeed.Text = "Scan Speed=" & inScanSpeed & " mS"
                        Case 13
                            ' This must come before setting 14, because the S-meter captions built
                            ' there include this threshold.
                            inSMtrThreshold = Convert.ToInt32(Line)
                            mnuSMtrSet.Text = "S-Mtr>=" & inSMtrThreshold
                        Case 14
                            ' Both captions and the note are first reset to their "Ignore"
                            ' defaults, and then only the chosen scan type overrides one of them.
                            ' A value outside 1 to 6, such as 0, leaves all three at the defaults.
                            mnuSMtr.Text = "Ignore S-Mtr"
                            mnuUnSq.Text = "Ignore Unsquelch"

                            inScanType = Convert.ToInt32(Line)
                            ' In a Label that uses mnemonics, "&&" shows as a single "&".
                            lblNotes.Text = "Ignore Unsq && S-mtr"
                            Select Case inScanType
                                Case 1    'Pause on Unsq
                                    mnuUnSqPause.Checked = True
                                    mnuUnSq.Text = "Pause on Unsquelch"
                                    lblNotes.Text = mnuUnSq.Text
                                Case 2    'Hold on Unsq
                                    mnuUnSqHold.Checked = True
                                    mnuUnSq.Text = "Hold on Unsquelch"
                                    lblNotes.Text = mnuUnSq.Text
                                Case 3    'Stop on Unsq
                                    mnuUnSqStop.Checked = True
                                    mnuUnSq.Text = "Stop on Unsquelch"
                                    lblNotes.Text = mnuUnSq.Text
                                Case 4
                                    mnuSMtrPause.Checked = True
                                    mnuSMtr.Text = "Pause on S-Mtr>=" & inSMtrThreshold
                                    lblNotes.Text = mnuSMtr.Text
                                Case 5
                                    mnuSMtrHold.Checked = True
                                    mnuSMtr.Text = "Hold on S-Mtr>=" & inSMtrThreshold
                                    lblNotes.Text = mnuSMtr.Text
                                Case 6
                                    mnuSMtrStop.Checked = True
                                    mnuSMtr.Text = "Stop on S-Mtr>=" & inSMtrThreshold
                                    lblNotes.Text = mnuSMtr.Text
                            End Select
                            ' Keeps a copy of whichever note text was chosen above.
                            stScanNote = lblNotes.Text

                        Case 15
                            inScanPause = Convert.ToInt32(Line)
                            mnuScanPause.Text = "Scan Pause=" & inScanPause & " mS"
                        Case 16
                            ' A bad value here is ignored instead of ending the reading, and
                            ' inPollSpeed keeps its earlier value before the range check below.
                            Try
                                inPollSpeed = Convert.ToInt32(Line)
                            Catch
                            End Try
                            ' Any value under 100 ms becomes 300. For example 80 gives 300, and
                            ' the poll timer then runs at 150 ms.
                            If inPollSpeed < 100 Then
                                inPollSpeed = 300   'prevent unreasonable frequency poll request times
                            End If
                            ' The timer runs at half the poll time through integer division, for
                            ' example 500 gives 250 and 301 gives 150. The timeout timer gets the
                            ' same interval.
                            tmrPoll.Interval = inPollSpeed \ 2
                            tmrTimeout.Interval = tmrPoll.Interval
                            mnuPollSpeed.Text = "Poll Speed=" & inPollSpeed & " mS"
                        Case 17
                            'read the saved DX cluster addresses
                            If Line.Length > 0 Then
                                ' The list is cleared only when the line has content, so the
                                ' earlier entries are replaced and not added to.
                                cboDXClstrAdrs.Items.Clear()

                                ' Entries are separated by spaces, and one is added only when a
                                ' space follows it, so the saved line must end with a space for
                                ' its last entry to be kept. Tokens without a "." are dropped. For
                                ' example "a.b zz c.d " gives the items a.b and c.d.
                                If InStr(Line, ".") > 0 Then
                                    TempStr = ""
                                    For i = 1 To Line.Length
                                        If Not Mid(Line, i, 1) = " " Then
                                            TempStr = TempStr & Mid(Line, i, 1)
                                        Else
                                            If InStr(TempStr, ".") > 0 Then
                                                cboDXClstrAdrs.Items.Add(Trim(TempStr))
                                            End If
                                            TempStr = ""
                                        End If
                                    Next
                                Else
                                    'old style 
                                    cboDXClstrAdrs.Items.Add(Trim(Line))
                                End If
                            End If
                        Case 18
                            ' No index is set when the address list is empty. Val turns a
                            ' non-numeric or zero value into 0, which selects the first entry. A
                            ' positive index beyond the list's last item throws and ends the
                            ' reading.
                            If cboDXClstrAdrs.Items.Count > 0 Then
                                If Val(Line) > 0 Then
                                    cboDXClstrAdrs.SelectedIndex = Convert.ToInt32(Line)
                                Else
                                    cboDXClstrAdrs.SelectedIndex = 0
                                End If
                            End If
                        Case 19
                            'read the saved DX cluster transmit list
                            If Line.Length > 0 Then
                                cboDXClstrTxData.Items.Clear()

                                ' Each entry ends with "^", so text after the last "^" is dropped.
                                ' Two "^" in a row add an empty entry. For example "SH/DX^SET^"
                                ' gives two items.
                                If InStr(Line, "^") > 0 Then
                                    TempStr = ""
                                    For i = 1 To Line.Length
                                        If Not Mid(Line, i, 1) = "^" Then
                                            TempStr = TempStr & Mid(Line, i, 1)
                                        Else
                                            cboDXClstrTxData.Items.Add(Trim(TempStr))
                                            TempStr = ""
                                        End If
                                    Next
                                Else
                                    'old style 
                                    cboDXClstrTxData.Items.Add(Trim(Line))
                                End If
                            End If
                        Case 20
                            ' Band labels end with "^" and are compared exactly, with no trimming,
                            ' so " 20" would match nothing. Unknown labels are ignored. Boxes are
                            ' only ever checked here and never cleared.
                            If Line.Length > 0 Then
                                If InStr(Line, "^") > 0 Then
                                    TempStr = ""
                                    For i = 1 To Line.Length
                                        If Not Mid(Line, i, 1) = "^" Then
                                            TempStr = TempStr & Mid(Line, i, 1)
                                        Else
                                            Select Case TempStr
                                                Case "160"
                                                    chkDX160.Checked = True
                                                Case "80"
                                                    chkDX80.Checked = True
                                                Case "60"
                                                    chkDX60.Checked = True
                                                Case "40"
                                                    chkDX40.Checked = True
                                                Case "30"
                                                    chkDX30.Checked = True
                                                Case "20"
                                                    chkDX20.Checked = True
                                                Case "17"
                                                    chkDX17.Checked = True
                                                Case "15"
                                                    chkDX15.Checked = True
                                                Case "12"
                                                    chkDX12.Checked = True
                                                Case "10"
                                                    chkDX10.Checked = True
                                                Case "6"
                                                    chkDX6.Checked = True
                                                Case "2"
                                                    chkDX2.Checked = True
                                                Case "220"
                                                    chkDX220.Checked = True
                                                Case "440"
                                                    chkDX440.Checked = True
                                            End Select
                                            TempStr = ""
                                        End If
                                    Next

                                Else
                                    'old style no filters selected by user
                                    'set hf bands check boxes to visible
                                    pnlDXFilter.Visible = True
                                    ' With no "^" in the line, the filter panel is shown at the
                                    ' left edge instead of any boxes being checked.
                                    pnlDXFilter.Left = 1
                                End If
                            End If
                        Case 21
                            ' Convert.ToByte accepts only 0 to 255 and throws otherwise. Hex gives
                            ' upper-case digits, which are padded to two places, for example 10
                            ' gives "A" and then "0A".
                            inIcomAdrs = Convert.ToByte(Line)
                            TempStr = Hex(inIcomAdrs)
                            If TempStr.Length = 1 Then
                                TempStr = "0" & TempStr
                            End If
                            mnuIcomAdrs.Text = "Icom Adrs=" & TempStr
                        Case 22
                            ' Like the list file, the log file is only flagged here and is opened
                            ' after the loop.
                            stLogFileName = Trim(Line)
                            If stLogFileName <> "" Then
                                LogFileCheck = True
                            End If
                        Case 23
                            stDXLogFileName = Trim(Line)
                        Case 24
                            ' Convert.ToBoolean accepts only "True" or "False", in any case. Any
                            ' other text throws and ends the reading, and the same holds for the
                            ' other Boolean settings below.
                            Me.mnuDXClstrAddWhiteSpace.Checked = Convert.ToBoolean(Line)
                        Case 25
                            TempStr = Trim(Line)
                            ' Codes 2 to 4 check their own format and uncheck MMDDYYYY. Any other
                            ' code checks MMDDYYYY. The other format items are not unchecked here.
                            Select Case TempStr
                                Case "2"
                                    mnuDDMMYYYY.Checked = True
                                    mnuMMDDYYYY.Checked = False
                                Case "3"
                                    mnuYYYYMMDD.Checked = True
                                    mnuMMDDYYYY.Checked = False
                                Case "4"
                                    mnuYYYYDDMM.Checked = True
                                    mnuMMDDYYYY.Checked = False
                                Case Else
                                    mnuMMDDYYYY.Checked = True
                            End Select
                        Case 26
                            chkUseCBOMode.Checked = Convert.ToBoolean(Line)
                        Case 27
                            mnuAutoAnnounce.Checked = Convert.ToBoolean(Line)
                        Case 28
                            ' The scan limits are copied as text without any checking.
                            txtScanStart.Text = Line
                        Case 29
                            txtScanEnd.Text = Line
                        Case 30
                            mnuTrackSelected.Checked = Convert.ToBoolean(Line)
                            If mnuTrackSelected.Checked = False Then
                                ' The grid colour shows whether tracking is on: linen when off,
                                ' light blue when on.
                                grdList.BackColor = Color.Linen
                            Else
                                grdList.BackColor = Color.LightBlue
                            End If
                        Case 31
                            ' An invalid model index is ignored, so the reading goes on to the
                            ' settings that follow.
                            Try
                                cboModel.SelectedIndex = Convert.ToInt32(Line)
                            Catch
                            End Try
                        Case 32
                            ' The two decimal menu items are always set as a pair, and the caption
                            ' shows the separator in use.
                            If Convert.ToBoolean(Line) Then
                                mnuDecimalComma.Checked = True
                                mnuDecimalPeriod.Checked = False
                                mnuDecimalEquals.Text = "Decimal = ,"
                            Else
                                mnuDecimalComma.Checked = False
                                mnuDecimalPeriod.Checked = True
                                mnuDecimalEquals.Text = "Decimal = ."
                            End If
                        Case 33
                            ' Settings 33 and 34 come before setting 35, so the host captions
                            ' built there can use them.
                            stHostAdrs = Line

                        Case 34
                            stHostPort = Line
                        Case 35
                            boComMode = Convert.ToBoolean(Line)
                            ' In host mode, the COM port and baud menu items show the host address
                            ' and port. When the value is False, their captions are left as they
                            ' were.
                            If boComMode = True Then
                                mnuComPort.Text = "Host Adrs=" & stHostAdrs
                                mnuBaud.Text = "Host Port=" & stHostPort
                                mnuBaud.Enabled = True
                            End If
                        Case 36
                            mnuGetPrevSpots.Checked = Convert.ToBoolean(Line)
                        Case 37
                            ' A value of one character or less clears the frequency box.
                            If Line.Length > 1 Then
                                txtFreq.Text = Line
                            Else
                                txtFreq.Text = ""
                            End If

                        ' Settings 38 and 39 use up their lines without effect, which keeps the
                        ' later settings at their positions.
                        Case 38 '31 obsolete
                        Case 39    '12c/d obsolte
                        Case 40
                            'read last ten entered freqs
                            If Line.Length > 1 Then
                                cboHistory.Items.Clear()
                                If InStr(Line, "^") > 0 Then
                                    TempStr = ""
                                    For i = 1 To Line.Length
                                        If Not Mid(Line, i, 1) = "^" Then
                                            TempStr = TempStr & Mid(Line, i, 1)
                                        Else
                                            cboHistory.Items.Add(TempStr)
                                            TempStr = ""
                                        End If
                                    Next
                                Else
                                    'old style 
                                    cboHistory.Items.Add(Line)
                                End If
                            End If

                        Case 41
                            ' The value depends on setting 2: a non-blank regKey forces the
                            ' counter to 0 whatever this line holds.
                            If Trim(regKey) <> "" Then
                                inDemoCntr = 0
                            Else
                                inDemoCntr = Convert.ToInt32(Line)
                            End If

                        Case 42
                            ' Blank lines have already ended the loop, so this test only catches
                            ' lines made of spaces, which count as False.
                            If Trim(Line) <> "" Then
                                mnuHardwarePTT.Checked = Convert.ToBoolean(Line)
                            Else
                                mnuHardwarePTT.Checked = False
                            End If
                        Case 43
                            If Trim(Line) <> "" Then
                                mnuSoftwarePTT.Checked = Convert.ToBoolean(Line)
                            Else
                                mnuSoftwarePTT.Checked = False
                            End If

                        Case 44
                            If Trim(Line) <> "" Then
                                inPTTTimeoutMax = Convert.ToInt32(Line)
                                ' Uses floating division, so 120000 gives "Timeout=120s" and 1500
                                ' gives "Timeout=1.5s".
                                mnuPTTTimeout.Text = "Timeout=" & (inPTTTimeoutMax / 1000) & "s"
                            Else
                                ' A line of spaces gives a 120-second timeout and also unchecks
                                ' hardware PTT, overriding setting 42.
                                inPTTTimeoutMax = 120000
                                mnuHardwarePTT.Checked = False
                            End If

                        Case 45
                            'check the the bluetooth type, in the future only Roving
                            Select Case Line
                                Case "Roving Networks"
                                    cboBTType.SelectedIndex = 2
                                    ' Depends on setting 35 being read already: the baud item is
                                    ' disabled only when not in host mode.
                                    If boComMode = False Then mnuBaud.Enabled = False
                                Case "BlueLync", "BlueRadios"
                                    cboBTType.SelectedIndex = 1
                                Case Else
                                    cboBTType.SelectedIndex = 0
                            End Select
                        Case 46
                            If Trim(Line) <> "" Then
                                ' The speed is set as text, so a value that is not among the
                                ' combo's items is still shown.
                                cboKeyWPM.Text = Line
                            End If
                        Case 47
                            If Trim(Line) <> "" Then
                                ' Each of the keyer message settings 47 to 62 replaces its stored
                                ' text only when the line is not blank. Otherwise the earlier text
                                ' is kept.
                                stKeyCQ1 = Line
                            End If
                        Case 48
                            If Trim(Line) <> "" Then
                                stKeyCQ2 = Line
                            End If
                        Case 49
                            If Trim(Line) <> "" Then
                                stKeyCT1 = Line
                            End If
                        Case 50
                            If Trim(Line) <> "" Then
                                stKeyCT2 = Line
                            End If
                        Case 51
                            If Trim(Line) <> "" Then
                                stKeyTnx = Line
                            End If
                        Case 52
                            If Trim(Line) <> "" Then
                                stKeyRST = Line
                            End If
                        Case 53
                            If Trim(Line) <> "" Then
                                stKeyQTH = Line
                            End If
                        Case 54
                            If Trim(Line) <> "" Then
                                stKeyName = Line
                            End If
                        Case 55
                            If Trim(Line) <> "" Then
                                stKeyBrag = Line
                            End If
                        Case 56
                            If Trim(Line) <> "" Then
                                stKeyBk2U = Line
                            End If
                        Case 57
                            If Trim(Line) <> "" Then
                                stKeyM1 = Line
                            End If
                        Case 58
                            If Trim(Line) <> "" Then
                                stKeyM2 = Line
                            End If
                        Case 59
                            If Trim(Line) <> "" Then
                                stKeyM3 = Line
                            End If
                        Case 60
                            If Trim(Line) <> "" Then
                                stKeyM4 = Line
                            End If
                        Case 61
                            If Trim(Line) <> "" Then
                                stKeyM5 = Line
                            End If
                        Case 62
                            If Trim(Line) <> "" Then
                                stKeyM6 = Line
                            End If
                        Case 63
                            If Trim(Line) <> "" Then
                                ' Settings 63 to 66 are stored indexes. An out-of-range or
                                ' non-numeric value throws and ends the reading.
                                cboKeyMode.SelectedIndex = Convert.ToInt32(Line)
                            End If
                        Case 64
                            If Trim(Line) <> "" Then
                                cboKeyOutput.SelectedIndex = Convert.ToInt32(Line)
                            End If
                        Case 65
                            If Trim(Line) <> "" Then
                                cboKeySideTone.SelectedIndex = Convert.ToInt32(Line)
                            End If
                        Case 66
                            If Trim(Line) <> "" Then
                                cboKeyFarnsSpd.SelectedIndex = Convert.ToInt32(Line)
                            End If
                        Case 67
                            If Trim(Line) <> "" Then
                                chkKeySwap.Checked = Convert.ToBoolean(Line)
                            End If
                        Case 68
                            If Trim(Line) <> "" Then
                                chkKeyAutoSpace.Checked = Convert.ToBoolean(Line)
                            End If
                        Case 69
                            If Trim(Line) <> "" Then
                                chkKeyCTSpacing.Checked = Convert.ToBoolean(Line)
                            End If
                        Case 70
                            If Trim(Line) <> "" Then
                                ' The stored number is passed on as it stands, and the line is
                                ' skipped when blank.
                                Call SetKeyboard(Convert.ToInt32(Line))
                            End If
                        Case 71
                            If Line.Length > 0 Then
                                ' The list is cleared before the "^" check, so a line without "^"
                                ' leaves it empty.
                                btnBarFreq.Clear()
                                If InStr(Line, "^") > 0 Then
                                    TempStr = ""
                                    For i = 1 To Line.Length
                                        If Not Mid(Line, i, 1) = "^" Then
                                            TempStr = TempStr & Mid(Line, i, 1)
                                        Else
                                            btnBarFreq.Add(TempStr)
                                            TempStr = ""
                                        End If
                                    Next
                                    ' The list is padded with default entries up to 12, for
                                    ' example 9 saved entries get 3 defaults. More than 12 entries
                                    ' are all kept.
                                    If btnBarFreq.Count < 12 Then
                                        For i = btnBarFreq.Count + 1 To 12
                                            ' The button bars for mode, tone, tone type and TX
                                            ' offset below follow the same rules, each with its
                                            ' own default filler.
                                            btnBarFreq.Add("   1.000.000")
                                        Next
                                    End If
                                End If
                            End If
                        Case 72
                            If Line.Length > 0 Then
                                btnBarMode.Clear()
                                If InStr(Line, "^") > 0 Then
                                    TempStr = ""
                                    For i = 1 To Line.Length
                                        If Not Mid(Line, i, 1) = "^" Then
                                            TempStr = TempStr & Mid(Line, i, 1)
                                        Else
                                            btnBarMode.Add(TempStr)
                                            TempStr = ""
                                        End If
                                    Next
                                    If btnBarMode.Count < 12 Then
                                        For i = btnBarMode.Count + 1 To 12
                                            btnBarMode.Add("AM")
                                        Next
                                    End If
                                End If
                            End If
                        Case 73
                            If Line.Length > 0 Then
                                btnBarTone.Clear()
                                If InStr(Line, "^") > 0 Then
                                    TempStr = ""
                                    For i = 1 To Line.Length
                                        If Not Mid(Line, i, 1) = "^" Then
                                            TempStr = TempStr & Mid(Line, i, 1)
                                        Else
                                            ' The tone list trims each entry. The frequency and
                                            ' mode lists above do not.
                                            btnBarTone.Add(Trim(TempStr))
                                            TempStr = ""
                                        End If
                                    Next
                                    If btnBarTone.Count < 12 Then
                                        For i = btnBarTone.Count + 1 To 12
                                            btnBarTone.Add(" ")
                                        Next
                                    End If
                                End If
                            End If
                        Case 74
                            If Line.Length > 0 Then
                                btnBarToneType.Clear()
                                If InStr(Line, "^") > 0 Then
                                    TempStr = ""
                                    For i = 1 To Line.Length
                                        If Not Mid(Line, i, 1) = "^" Then
                                            TempStr = TempStr & Mid(Line, i, 1)
                                        Else
                                            ' Val turns each entry into a number, so "2x" gives 2
                                            ' and "abc" gives 0.
                                            btnBarToneType.Add(Val(TempStr))
                                            TempStr = ""
                                        End If
                                    Next
                                    If btnBarToneType.Count < 12 Then
                                        For i = btnBarToneType.Count + 1 To 12
                                            btnBarToneType.Add(0)
                                        Next
                                    End If
                                End If
                            End If
                        Case 75
                            If Line.Length > 0 Then
                                btnBarTxOffset.Clear()
                                If InStr(Line, "^") > 0 Then
                                    TempStr = ""
                                    For i = 1 To Line.Length
                                        If Not Mid(Line, i, 1) = "^" Then
                                            TempStr = TempStr & Mid(Line, i, 1)
                                        Else
                                            btnBarTxOffset.Add(Trim(TempStr))
                                            TempStr = ""
                                        End If
                                    Next
                                    If btnBarTxOffset.Count < 12 Then
                                        For i = btnBarTxOffset.Count + 1 To 12
                                            btnBarTxOffset.Add(" ")
                                        Next
                                    End If
                                End If
                            End If
                        Case 76
                            mnuAnnounceCall.Checked = Convert.ToBoolean(Line)
                        Case 77
                            mnuEnableHdwareBtns.Checked = Convert.ToBoolean(Line)
                    End Select
                    lineCnt += 1
                Loop
            End If
            ' This is reached only when no exception happened, so an open list or log file is only
            ' possible after a clean read.
            ReadSR.Close()

            ' Any failure while opening the list or selecting the row is ignored, so the other
            ' settings stay applied. The saved row is used only if it exists in freqList.
            If ListFileCheck = True Then
                Try
                    Call OpenListFile(False)
                    If ViewEntry <= freqList.Rows.Count - 1 Then
                        grdList.CurrentRowIndex = ViewEntry

                    End If

                Catch
                End Try
            End If

            If LogFileCheck = True Then
                Try
                    ' Like the list file, a failure to open the log file is ignored.
                    Call OpenLogFile(False)
                Catch
                End Try
            End If

        Catch
            ' vbCr breaks the message into separate lines. The reading stops at the line that
            ' failed, so earlier settings stay applied and later ones keep their existing values.
            MsgWinReponse = MsgBox("Unable of open " & stRootPath & "CTR_ini.txt." & vbCr & vbCr & "Please select your LOCAL TIME FORMAT and DECIMAL type in the FILE->OPTIONS menu.", _
                               MsgBoxStyle.OkOnly, "Region Properties")

            'never File.Close after open errors
            Try
                ' After a parse error this closes the open file. When OpenText itself failed,
                ' ReadSR is Nothing, and the inner Try absorbs the exception that follows.
                ReadSR.Close()
            Catch ex As Exception
            End Try
        End Try

        ' Runs after both the normal and the failed path, so oldBand always matches the band
        ' shown, whether it came from the file or was already selected.
        oldBand = cboBand.Text

    End Sub      'OpenIniFile

End Class
