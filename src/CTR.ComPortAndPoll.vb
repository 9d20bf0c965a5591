' Opens and closes the serial link to the radio and switches the form between its on-line and
' off-line layouts. It also handles a port that closes on its own, and drives the poll timer that
' talks to the radio while on-line. OpenComPort and CloseComPort both end in SetCtrlState, and
' SetCtrlState decides through tmrPoll.Enabled whether tmrPoll_Tick runs. Each poll tick flips
' boSMtrTick, so S-meter reads alternate with PTT checks, scan steps, frequency sync and radio
' initialisation. The ticks share inScanning: 0 is idle, a positive value counts down a pause, and
' negative means step to the next frequency. While tmrTimeout is enabled, the main poll work is
' skipped until its single tick sets boTimeout and stops it.
Option Strict Off
Option Explicit On

Imports SerialNET

Partial Public Class CTR
	Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Opens the port if it is closed, then shows either the on-line or the off-line layout. It
    ''' always clears stRxType, stops tmrTimeout and saves the settings, even when the open fails.
    ''' </summary>
    Private Sub OpenComPort()
        Dim objPort As SerialNET.Port
        Dim e As System.Exception
        ' objPort refers to the same Port object as Me.SerialPort, so setting Enabled through it
        ' opens or closes the form's port.
        objPort = Me.SerialPort
        ' An already open port jumps straight into the on-line branch. This skips the open attempt
        ' and its error message, but still applies the Bluetooth baud setting and the on-line
        ' layout.
        If objPort.Enabled Then GoTo 0

        Try
            ' Setting Enabled opens the port. A failure only shows the message, and the Enabled
            ' check below then chooses the off-line layout.
            objPort.Enabled = True
        Catch e
            MessageBox.Show("Unable to open COM" & objPort.ComPort & ":" & vbCr & vbCr & "If this is a Bluetooth port, make sure the port is enabled.")
        End Try

        If objPort.Enabled Then


0:          If Me.cboBTType.SelectedIndex > 0 Then SetBlueBaud()

            ' Runs after SetBlueBaud, which needs the port open. The note shows the port number
            ' and baud rate read back from the port.
            SetCtrlState(True)
            Me.stDefaultNote = "On-line: COM" & objPort.ComPort & " at " & objPort.BaudRate & " baud"
            Me.lblNotes.Text = Me.stDefaultNote
        Else
            SetCtrlState(False)
        End If

        objPort = Nothing
        Me.stRxType = ""
        Me.tmrTimeout.Enabled = False
        SaveIniFile()

    End Sub

    ''' <summary>
    ''' Shuts the radio link down in order. The port is purged, the radio is sent its closing bytes
    ''' while the port is still open, polling is stopped and boKeyXOff is cleared. Only then is the
    ''' port disabled.
    ''' </summary>
    Private Sub CloseComPort()
        Try

            If Me.SerialPort.Enabled Then
                Me.SerialPort.Purge(True, True)

                CloseRadio()

                DisablePolling()

                Me.boKeyXOff = False

                ' Must come last in this block, because CloseRadio writes through the port and
                ' would have nothing to write to once it is closed.
                Me.SerialPort.Enabled = False
            End If
        Catch e As System.Exception
        End Try

        ' Runs even if the port was already closed or a step above threw, so the form always ends
        ' in the off-line layout with settings saved.
        SetCtrlState(False)
        SaveIniFile()

    End Sub

    ''' <summary>
    ''' Sends the closing command for the selected radio family and model. inExpectedRx is cleared
    ''' first, and the inIcom case and other families send nothing.
    ''' </summary>
    Private Sub CloseRadio()
        Dim bytData() As Byte = New Byte() {&H3, &H3, &H3, &H3, &H80}
        Me.inExpectedRx = 0

        With Me
            Select Case .cboRadio.SelectedIndex
                Case inYaesu
                    Select Case .cboModel.SelectedIndex

                        Case inYaesu817, inYaesu857, inYaesu897
                            TxMsg(bytData)

                        Case inYaesu847
                            ' The inYaesu847 case sends the five-byte command twice, 50 ms apart.
                            ' The second copy has its last byte changed.
                            TxMsg(bytData)
                            DelayTime(50)
                            bytData(4) = &H8E
                            TxMsg(bytData)
                    End Select
                Case inIcom

            End Select

        End With


    End Sub

    ''' <summary>
    ''' Only works while the port is open. Baud is read from the menu text after "=", e.g.
    ''' "Baud = 9600" or "Baud=9600" gives 9600.
    ''' </summary>
    Private Sub SetBlueBaud()

        Dim stBaudCode As String
        Dim inBlueBaud As Integer

        Try
            If Me.SerialPort.Enabled Then

                ' With no "=" in the menu text, InStr returns 0 and Mid takes the whole text. The
                ' conversion then throws, the Catch below swallows it, and no commands are sent. A
                ' space after "=" is fine because Convert.ToInt32 accepts leading white space.
                inBlueBaud = Convert.ToInt32(Mid(Me.mnuBaud.Text, InStr(Me.mnuBaud.Text, "=") + 1, Me.mnuBaud.Text.Length))

                ' Only index 1 sends anything. Index 2 has no commands yet, and OpenComPort only
                ' calls this method when the index is above 0.
                Select Case Me.cboBTType.SelectedIndex
                    Case 1 'Bluegiga WT41 

                        ' Only these rates have a setting value; any other leaves stBaudCode unset.
                        Select Case inBlueBaud
                            Case 1200 : stBaudCode = "5"
                            Case 2400 : stBaudCode = "10"
                            Case 4800 : stBaudCode = "20"
                            Case 9600 : stBaudCode = "39"
                            Case 19200 : stBaudCode = "79"
                            Case 38400 : stBaudCode = "157"
                            Case 57600 : stBaudCode = "236"
                        End Select

                        With Me.SerialPort
                            ' Each command is followed by a purge and a 300 ms pause, so the four
                            ' writes hold the UI thread for at least 1.2 seconds.
                            .Write("+++" & Chr(13))
                            .Purge(True, True)
                            DelayTime(300)
                            .Write("ATSW20," & stBaudCode & ",0,1,0" & Chr(13))
                            .Purge(True, True)
                            DelayTime(300)
                            .Write("ATSW24,2,0,0,0" & Chr(13))
                            .Purge(True, True)
                            DelayTime(300)
                            .Write("ATMD" & Chr(13))
                            .Purge(True, True)
                            DelayTime(300)
                        End With

                    Case 2 'BTGrover2

                End Select

            End If
        Catch e As System.Exception

        End Try

    End Sub


    ''' <summary>
    ''' boOnLine True shows on-line controls and enables polling; False locks the link choices open
    ''' again and resets scan, meter and tone displays.
    ''' </summary>
    Private Sub SetCtrlState(ByVal boOnLine As Boolean)

        Try

            ' Keying on-line wins over the radio on-line state. Its buttons are enabled only when
            ' both chkKeyOnLine is checked and boOnLine is True.
            If Me.chkKeyOnLine.Checked And boOnLine Then
                Me.chkKeyOnLine.BackColor = Color.Red
                Me.chkKeyOnLine.ForeColor = Color.White

                Me.btnKeyPause.Enabled = True
                Me.btnKeyClear.Enabled = True
                Me.btnKeyTune.Enabled = True

                ' With keying on-line, boOnLine is forced False, so the poll timer stays off and the
                ' rest of the form shows the off-line layout.
                boOnLine = False
            Else
                Me.chkKeyOnLine.BackColor = Me.Panel1.BackColor
                Me.chkKeyOnLine.ForeColor = Color.Black

                Me.btnKeyPause.Enabled = False
                Me.btnKeyClear.Enabled = False
                Me.btnKeyTune.Enabled = False
            End If

            ' chkOnLine mirrors boOnLine. tmrPoll_Tick only does its main work while chkOnLine is
            ' checked, so this line and the one below turn polling on or off.
            Me.tmrPoll.Enabled = boOnLine
            Me.chkOnLine.Checked = boOnLine

            ' The port menu and radio and model choices are locked while on-line, so the link
            ' settings cannot change under an open connection.
            Me.mnuCom.Enabled = Not boOnLine
            Me.cboRadio.Enabled = Not boOnLine
            Me.cboModel.Enabled = Not boOnLine

            Me.btnVFO.Visible = boOnLine
            Me.btnAB.Visible = boOnLine
            Me.btnEditSend2Radio.Visible = boOnLine
            Me.btnCtrlLog.Visible = boOnLine
            Me.btnCtrlSave.Visible = boOnLine
            Me.btnCtrlEdit.Visible = boOnLine

            Me.chkDXClstrScan4DX.Enabled = boOnLine

            Me.btnLock.Visible = boOnLine

            Me.btnBtnBar.Visible = boOnLine

            With Me
                ' The PTT button appears only when no scan is running and a PTT mode is chosen.
                ' The split button is hidden in every case.
                If Me.inScanning = 0 And (Me.mnuHardwarePTT.Checked Or Me.mnuSoftwarePTT.Checked) Then
                    Me.btnCtrlPTT.Visible = boOnLine
                    Me.btnCtrlSplit.Visible = False
                Else
                    Me.btnCtrlPTT.Visible = False
                    Me.btnCtrlSplit.Visible = False
                End If
            End With

            Me.mnuHardwarePTT.Enabled = Not boOnLine

            Select Case Me.cboRadio.SelectedIndex
                Case inYaesu
                    Select Case Me.cboModel.SelectedIndex
                        ' Software PTT stays disabled for inYaesu757 whether on-line or not. For
                        ' every other model it can only be changed off-line.
                        Case inYaesu757
                            Me.mnuSoftwarePTT.Enabled = False
                        Case Else
                            Me.mnuSoftwarePTT.Enabled = Not boOnLine
                    End Select
                Case Else
                    Me.mnuSoftwarePTT.Enabled = Not boOnLine
            End Select

            If boOnLine Then
                Me.chkOnLine.BackColor = Color.Red
                Me.chkOnLine.ForeColor = Color.White

                ' The VFO mode controls are shown only for inYaesu847 on-line. The mode combo is
                ' usable only while its check box is ticked.
                If Me.cboRadio.SelectedIndex = inYaesu And Me.cboModel.SelectedIndex = inYaesu847 Then
                    Me.cboVFOMode.Visible = True
                    Me.chkVFOMode.Visible = True
                    Me.cboVFOMode.Enabled = Me.chkVFOMode.Checked
                End If

                Me.mnuEnableHdwareBtns.Enabled = False

            Else
                Me.chkDXClstrScan4DX.Checked = False
                Me.lblName.Text = Me.stDefaultName

                Me.chkOnLine.BackColor = Me.Panel1.BackColor
                Me.chkOnLine.ForeColor = Color.Black

                ' Going off-line stops any scan, restores the Scan button, and clears the S-meter,
                ' VFO mode, tone and offset controls.
                Me.inScanning = 0

                With Me.btnCtrlScan
                    .Text = "Scan"
                    .BackColor = Color.LightGreen
                    .ForeColor = Color.Black
                End With

                SetScanNote("")

                With Me.lblSMtr
                    .Text = ""

                    .ForeColor = Color.Black
                    .BackColor = Color.Linen
                End With
                Me.prgSMtr.Value = 0

                Me.cboVFOMode.Visible = False
                Me.chkVFOMode.Visible = False
                Me.cboVFOMode.SelectedIndex = 0
                Me.chkVFOMode.Checked = False

                Me.cboToneType.Visible = False
                Me.cboTone.Visible = False
                Me.cboDCS.Visible = False

                Me.txtTxOffset.Visible = False
                Me.lblTxOffset.Visible = False

                Me.btnCtrlEdit.Visible = False
                Me.btnCtrlSave.Visible = False

                Me.mnuEnableHdwareBtns.Enabled = True
            End If


        Catch e As System.Exception

        End Try


    End Sub

    ''' <summary>
    ''' OnForceClose fires when the port closes by itself. Invoke runs ForcedOffline on the form's
    ''' thread so the controls below can be updated there.
    ''' </summary>
    Private Sub SerialPort_OnForceClose(ByVal ErrorCode As Integer) Handles SerialPort.OnForceClose
        Me.Invoke(New System.EventHandler(AddressOf ForcedOffline))
    End Sub

    Private Sub ForcedOffline(ByVal sender As Object, ByVal e As System.EventArgs)
        Try
            MsgBox("COM" & Me.SerialPort.ComPort & ": has been closed for an unknown reason." & vbCr & vbCr & "If this is a Bluetooth port, you may be out of range, try to reconnect when back in range.", MsgBoxStyle.OKOnly, "Com Port Off-line")

            SetCtrlState(False)
            ' If the lock button does not read "Lock", its text is reset before ProcessLock is
            ' called.
            If Not Me.btnLock.Text = "Lock" Then
                Me.btnLock.Text = "Lock"
                ProcessLock()
            End If

        Catch ex As System.Exception

        End Try
    End Sub


    ''' <summary>
    ''' Each tick flips boSMtrTick. Ticks that set it true read the S-meter and skip to the history
    ''' timer. The others check PTT, step any scan and sync the frequency.
    ''' </summary>
    Private Sub tmrPoll_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrPoll.Tick
        Try

            ' The main work runs only while on-line, with no timeout pending and neither the
            ' keypad nor the edit list panel showing. Otherwise only the beacon branch at the end
            ' is checked.
            If Me.chkOnLine.Checked And Not Me.tmrTimeout.Enabled And Not Me.pnlKeyPad.Visible And Not Me.pnlEditList.Visible Then

                Dim dblNextFreq As Double
                Dim stStepFreq As String
                Dim stScanFreq As String = ""
                Dim intX As Integer
                Dim intY As Integer

                Me.boSMtrTick = Not Me.boSMtrTick

                ' A pending step with scope scanning jumps straight to the step code. Other
                ' negative states fall through to the PTT check.
                If Me.inScanning < 0 And Me.cboScanType.SelectedIndex = Me.inScanScope Then

                    GoTo LcdScanNext

                ElseIf Me.inScanning > 0 Then  'scanning


                    ' A positive inScanning is a pause countdown, reduced by inScanSpeed each
                    ' tick. For example, 10 with speed 3 goes to 7, 4, 1 and then -2. At -2 it
                    ' becomes -1 and the scan steps, giving three paused ticks.
                    Me.inScanning = Me.inScanning - Me.inScanSpeed

                    If Me.inScanning < 1 Then

                        ' When a pause ends, the current frequency can be logged to the list
                        ' before the scan moves on.
                        If Me.mnuSaveScanActivity.Checked Then ChkList4ScanFreq()

                        Me.inScanning = -1

                        With Me.btnCtrlScan
                            .Text = "SCAN"
                            .BackColor = Color.Red
                            .ForeColor = Color.White
                            .Refresh()
                        End With

                        GoTo LcdScanNext

                    Else

                        If Me.inScanning > 0 And Me.cboScanType.SelectedIndex = Me.inScanScope Then

                            Me.btnCtrlScan.Text = "Pause"
                            ' Scope scanning clears boSMtrTick every tick, so it reads on each tick
                            ' instead of every other one.
                            Me.boSMtrTick = False

                            Me.btnCtrlScan.BackColor = Color.Yellow
                            Me.btnCtrlScan.ForeColor = Color.Black

                            GoTo LcdScanNext

                        Else

                            If Me.mnuUnSqHold.Checked Or Me.mnuSMtrHold.Checked Then
                                Me.btnCtrlScan.Text = "Hold"
                            Else
                                Me.btnCtrlScan.Text = "Pause"
                            End If

                            Me.btnCtrlScan.BackColor = Color.Yellow
                            Me.btnCtrlScan.ForeColor = Color.Black

                        End If

                    End If

                ElseIf Not Me.boSMtrTick Then   'check PTT


                    ' Each PTT check takes three poll intervals off inPTTTimeoutCntr and keeps PTT
                    ' keyed. PTT is released once the counter drops below three intervals. For
                    ' example, with a 100 ms interval, 1000 goes to 700, then 400, then 100, and
                    ' at 100 it is set to 0 and released.
                    If Me.mnuHardwarePTT.Checked Or Me.mnuSoftwarePTT.Checked Then

                        If Me.inPTTTimeoutCntr >= 1 Then

                            SetPTTState(True)
                            Me.inPTTTimeoutCntr = Me.inPTTTimeoutCntr - Me.tmrPoll.Interval * 3

                            If Me.inPTTTimeoutCntr < Me.tmrPoll.Interval * 3 Then

                                Me.inPTTTimeoutCntr = 0
                                SetPTTState(False)

                            End If
                        Else

                            SetPTTState(False)
                        End If
                    End If

                End If

                If Me.tabCtrl.SelectedIndex = 2 And Not Me.pnlKeyPad.Visible And Not Me.pnlEditList.Visible Then Me.grdList.Focus()

                ' Fills an empty scroll box from the displayed frequency, so the comparison at
                ' LcdByPassCtrl8 has a value to test.
                If Me.txtFreqScroll.Text = "" And Not Me.txtFreq.Text = "" Then Me.txtFreqScroll.Text = Me.txtFreq.Text

                ' The S-meter is read only on ticks that set boSMtrTick. It is read when idle,
                ' when a squelch or S-meter stop mode is chosen, or when the button shows DX or
                ' BECN.
                If (Me.inScanning = 0 Or Me.mnuUnSqPause.Checked Or Me.mnuUnSqHold.Checked Or Me.mnuUnSqStop.Checked Or Me.mnuSMtrPause.Checked Or Me.mnuSMtrHold.Checked Or Me.mnuSMtrStop.Checked Or Me.btnCtrlScan.Text = "DX" Or Me.btnCtrlScan.Text = "BECN") AndAlso Me.boSMtrTick Then
                    ReadSMeter()
                End If

                ' S-meter ticks skip scanning, frequency sync and radio initialisation, and go
                ' straight to the history timer.
                If Me.boSMtrTick Then GoTo LcdHistoryTimer

                If Me.inScanning = -1 Then

LcdScanNext:

                    Select Case Me.cboScanType.SelectedIndex

                        Case inScanBand
                            ' The band scan moves the coarse slider up by one and wraps to 0 once
                            ' it is nine below its Maximum.
                            If Me.hscCoarse.Value < Me.hscCoarse.Maximum - 9 Then
                                Me.hscCoarse.Value += 1
                            Else
                                Me.hscCoarse.Value = 0

                            End If
                        Case inScanHistory
                            If Me.cboHistory.SelectedIndex < Me.cboHistory.Items.Count - 1 Then
                                Me.cboHistory.SelectedIndex = Me.cboHistory.SelectedIndex + 1
                            Else
                                Me.cboHistory.SelectedIndex = 0
                            End If
                            ' The scan frequency is the first 12 characters of the history entry.
                            stScanFreq = Mid(Me.cboHistory.Text, 1, 12)
                        Case inScanList

                            ' The list scan moves to the next grid row, wrapping to row 0, and
                            ' reads the frequency from column 2.
                            If Me.grdList.CurrentRowIndex < Me.freqList.Rows.Count - 1 Then
                                Me.grdList.CurrentRowIndex += 1
                            Else
                                Me.grdList.CurrentRowIndex = 0
                            End If
                            stScanFreq = Convert.ToString(Me.grdList(Me.grdList.CurrentRowIndex, 2))

                        Case inScanListPriority

                            If Me.grdList.CurrentRowIndex < Me.freqList.Rows.Count - 1 Then
                                ' Priority rows are those whose column 1 text starts with "*". The
                                ' search runs from the row after the current one to the end. If
                                ' the loop finishes without a match, intX equals the row count and
                                ' the search wraps to rows 0 through the current row.
                                For intX = Me.grdList.CurrentRowIndex + 1 To Me.freqList.Rows.Count - 1
                                    If InStr(Convert.ToString(Me.grdList(intX, 1)), "*") = 1 Then
                                        Me.grdList.CurrentRowIndex = intX
                                        stScanFreq = Convert.ToString(Me.grdList(intX, 2))
                                        Exit For
                                    End If
                                Next
                                If intX >= Me.freqList.Rows.Count Then GoTo LcdScanNote
                            Else
LcdScanNote:

                                ' If no row is marked anywhere, stScanFreq stays empty and nothing
                                ' is sent this tick.
                                For intY = 0 To Me.grdList.CurrentRowIndex
                                    If InStr(Convert.ToString(Me.grdList(intY, 1)), "*") = 1 Then
                                        Me.grdList.CurrentRowIndex = intY
                                        stScanFreq = Convert.ToString(Me.grdList(intY, 2))
                                        Exit For
                                    End If
                                Next
                            End If


                        Case inScanDXClstr
                            ' DX cluster and beacon scans do not step here. They jump to the code
                            ' that sends or reads back the frequency.
                            GoTo LcdByPassCtrl8

                        Case inScanRange

                            ' The range scan starts from the scroll box when it is visible, since
                            ' that holds the last stepped frequency. Otherwise it starts from the
                            ' displayed one.
                            If Not Me.txtFreqScroll.Visible Then
                                stScanFreq = Me.txtFreq.Text
                            Else
                                stScanFreq = Me.txtFreqScroll.Text
                            End If

                            UnformatFreq(stScanFreq)

                            dblNextFreq = Convert.ToInt64(stScanFreq)

                            ' 8333 steps are snapped by the third digit from the end, one hertz up so
                            ' that ...4999 carries to ...5000. Example: 118000000 gives 118008333,
                            ' then 118016666, then 118025000.
                            If Me.inSliderRes = 8333 Then

                                stStepFreq = Convert.ToString(dblNextFreq + Convert.ToInt64(Me.inSliderRes) + 1)
                                If Mid(stStepFreq, stStepFreq.Length - 2, 1) = "3" Then
                                    Mid(stStepFreq, stStepFreq.Length - 2, 3) = "333"
                                ElseIf Mid(stStepFreq, stStepFreq.Length - 2, 1) = "6" Then
                                    Mid(stStepFreq, stStepFreq.Length - 2, 3) = "666"
                                Else
                                    Mid(stStepFreq, stStepFreq.Length - 2, 3) = "000"
                                End If

                                dblNextFreq = Convert.ToInt64(stStepFreq)

                            Else

                                ' For other step sizes the value simply adds inSliderRes. For
                                ' example, 14000000 with 1000 gives 14001000.
                                dblNextFreq = dblNextFreq + Convert.ToInt64(Me.inSliderRes)

                            End If

                            stScanFreq = Me.txtScanEnd.Text
                            UnformatFreq(stScanFreq)

                            Dim dblScanEnd As Double = Convert.ToInt64(stScanFreq)

                            ' Past the end frequency the scan restarts from the start text. A
                            ' result shorter than 7 digits gets a leading ".", so 500000 becomes
                            ' ".500000".
                            If dblNextFreq <= dblScanEnd Then
                                stScanFreq = Convert.ToString(dblNextFreq)

                                If stScanFreq.Length < 7 Then
                                    stScanFreq = "." & stScanFreq
                                End If
                            Else
                                stScanFreq = Me.txtScanStart.Text
                            End If


                        Case inScanBeacon
                            CalcBeaconPtr()
                            GoTo LcdByPassCtrl8

                        Case inScanScope

                            ' If the button does not read SCOPE, an idle scan (inScanning 0)
                            ' leaves scan mode and a pending step relabels the button.
                            If Me.btnCtrlScan.Text <> "SCOPE" Then
                                If Me.inScanning = 0 Then
                                    SetScanMode(False)
                                    Exit Sub
                                ElseIf Me.inScanning < 0 Then
                                    Me.btnCtrlScan.Text = "SCOPE"
                                End If
                            End If

                            If Me.SerialPort.Enabled Then Me.SerialPort.Purge(True, True)

                            ' A pending scope scan alternates because boSMtrTick flips each tick.
                            ' One tick copies the current trace slot forward and reads the meter,
                            ' and the next sends the next scope frequency.
                            If Not Me.boSMtrTick Then
                                Me.arScope(Me.inScopeCntr + 1) = Me.arScope(Me.inScopeCntr)

                                ReadSMeter()

                                If Me.inScanning <> -1 Then
                                    Me.picScope.Invalidate()
                                Else


                                    If Me.btnZoom.Text = "z" Then
                                        ' The trace counter advances by the slider resolution
                                        ' index plus 1, or by four times the index plus 1 when
                                        ' zoomed. Past 229 it wraps to 13. For example, 228 with
                                        ' index 1 unzoomed gives 230, which wraps to 13.
                                        Me.inScopeCntr = Me.inScopeCntr + Me.cboSliderRes.SelectedIndex * 4 + 1
                                    Else

                                        Me.inScopeCntr = Me.inScopeCntr + Me.cboSliderRes.SelectedIndex + 1
                                    End If

                                    If Me.inScopeCntr > 229 Then
                                        Me.inScopeCntr = 13
                                    End If

                                End If

                            Else
                                TxScopeFreq()
                                Me.txtFreqScroll.Visible = False
                                Me.picScope.Invalidate()
                            End If

                            ' Scope ticks leave here, skipping the send below, radio
                            ' initialisation and the history timer.
                            Exit Sub

                    End Select

                    If stScanFreq <> "" Then

                        Select Case Me.cboScanType.SelectedIndex

                            ' List scans send through SendList2Radio and turn the poll timer back
                            ' on afterwards. Other scans format the text, update band and band
                            ' plan, show it in the scroll box and send it.
                            Case inScanList, inScanListPriority

                                SendList2Radio("LIST")
                                Me.tmrPoll.Enabled = True

                            Case Else

                                FormatFreq(stScanFreq)
                                SelectBand(stScanFreq)
                                ChkBandPlan(stScanFreq)

                                Me.txtFreqScroll.Text = stScanFreq
                                Me.txtFreqScroll.Visible = True

                                Me.ak = 0

                                TxFreq(stScanFreq)

                        End Select

                    End If


                Else

LcdByPassCtrl8:

                    ' A scroll frequency that differs from the display is committed: it is copied
                    ' to txtFreq, hidden and sent, with the offset re-sent if shown. Otherwise an
                    ' idle, DX or BECN state reads the radio's frequency and mode back.
                    If Not Me.txtFreq.Text = Me.txtFreqScroll.Text And Me.txtFreqScroll.Visible Then

                        stScanFreq = Me.txtFreqScroll.Text

                        Me.txtFreq.Text = stScanFreq
                        Me.txtFreqScroll.Visible = False

                        TxFreq(stScanFreq)

                        If Me.txtTxOffset.Visible Then TxOffset(False)


                    ElseIf Me.inScanning = 0 Or Me.btnCtrlScan.Text = "DX" Or Me.btnCtrlScan.Text = "BECN" Then

                        ReadFreqMode()
                    Else

                        Me.txtFreqScroll.Visible = False

                    End If

                End If

                If Me.inUnsquelched = 0 Then Me.ak = 0

                ' InitializeRadio is retried while inTimeOutCntr is below the limit, and the
                ' counter is only raised here. The limit is once for inYaesu, inElecraft and
                ' inIcom. For inKen it is up to three times, and only when stRadioModel matches
                ' its string ignoring case.
                Select Case cboRadio.SelectedIndex

                    Case inYaesu
                        If Me.inTimeOutCntr < 1 Then
                            Me.InitializeRadio()

                            Me.inTimeOutCntr = Me.inTimeOutCntr + 1


                        End If


                    Case inKen  '(kens only)

                        If UCase(Me.stRadioModel) = "CTR: KENWOOD" And (Me.inTimeOutCntr < 3) Then


                            Me.InitializeRadio()
                            Me.inTimeOutCntr = Me.inTimeOutCntr + 1

                        End If

                    Case inElecraft 'K2

                        If Me.inTimeOutCntr < 1 Then
                            Me.InitializeRadio()

                            Me.inTimeOutCntr = Me.inTimeOutCntr + 1

                        End If

                    Case inIcom

                        If Me.inTimeOutCntr < 1 Then
                            Me.InitializeRadio()

                            Me.inTimeOutCntr = Me.inTimeOutCntr + 1

                        End If


                End Select

LcdHistoryTimer:

                ' The history timer gains three poll intervals per visit and is reached on meter
                ' and non-meter ticks alike. For example, with a 200 ms interval and a 6000
                ' maximum, the current frequency is checked into the history every 10 visits.
                Me.inHistoryTimer = Me.inHistoryTimer + Me.tmrPoll.Interval * 3

                If Me.inHistoryTimer >= Me.inMaxHistoryTimer Then
                    Me.inHistoryTimer = 0
                    ChkCBOHistory(Me.txtFreq.Text)
                End If


                ' The memory scroll bar works only when the list has rows and the lock button
                ' reads "LOCK" in any case.
                If Me.freqList.Rows.Count > 0 And UCase(Me.btnLock.Text) = "LOCK" Then
                    Me.vscMem.Enabled = True
                Else
                    Me.vscMem.Enabled = False
                End If

            Else

                ' Off-line beacon scanning keeps computing the beacon pointer. With a blank
                ' regKey, ae grows by one poll interval per tick, and at 150000 the scan is
                ' stopped and the limit message is shown.
                If Me.btnCtrlScan.Text = "BECN" Then

                    CalcBeaconPtr()

                    If Trim(Me.regKey) = "" Then

                        Me.ae = Me.ae + Me.tmrPoll.Interval

                        If Me.ae >= 150000 Then
                            Me.btnCtrlScan.Text = "Scan"
                            SetScanMode(True)
                            MsgBox("This program is not registered." & vbCr & "It is limited to 5 minutes of off-line beacon scanning per use." & vbCr & vbCr & "To register this program, visit" & vbCr & "www.jalnovan.com", MsgBoxStyle.OKOnly, "DEMO VERSION LIMIT")
                        End If
                    End If
                End If
            End If

        Catch ex As System.Exception
        End Try


    End Sub

    ''' <summary>
    ''' tmrTimeout fires once: it sets boTimeout and disables itself, which lets tmrPoll_Tick resume
    ''' its main work.
    ''' </summary>
    Private Sub tmrTimeout_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrTimeout.Tick
        Me.boTimeout = True
        Me.tmrTimeout.Enabled = False
    End Sub
End Class
