' Builds and sends radio control commands for the selected radio family, and handles the band, VFO
' and A/B buttons that drive them. Each frequency or offset becomes a byte frame: digits packed
' two per byte for the Yaesu and Icom families, plain characters for Kenwood and Elecraft. Every
' frame goes through TxMsg, the one path to the serial port or the network socket. TxFreq clears
' and then sets shared receive state (inExpectedRx, the start and end triggers, stRxType), TxMsg
' clears stRxBuff, and Wait4Rx then reads the reply, so these steps must run in that order for
' each command. The UI handlers load the stored per-band frequency and mode for the active VFO,
' update the display and call TxFreq.
Imports Microsoft.Win32
Imports System.Text

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sends the transmit offset typed in txtTxOffset as a shift direction command, plus the offset
    ''' value when it is not zero. With force set, the usual guards are skipped and the offset is
    ''' taken as zero, so only the zero-offset direction code is sent. Kenwood and Elecraft radios
    ''' get nothing, and the Yaesu 100 and 757 models fall through with no command.
    ''' </summary>
    Private Sub TxOffset(ByVal force As Boolean)
        Dim chgNeg As Boolean
        Dim offsetString As String
        Dim sngOffset As Single
        Dim chg736 As Boolean

        ' Each frame is built with its fixed bytes here; the zero slots are later overwritten by
        ' packed digits or a direction code.
        Dim cmdYaesuShift(4) As Byte
        Dim cmdYaesuOffset(4) As Byte
        Dim cmdIcomShift(6) As Byte
        Dim cmd746Off(10) As Byte
        Dim cmd736Off(9) As Byte

        cmdYaesuShift(0) = &H0
        cmdYaesuShift(1) = &H0
        cmdYaesuShift(2) = &H0
        cmdYaesuShift(3) = &H0
        cmdYaesuShift(4) = &H0

        cmdYaesuOffset(0) = &H0
        cmdYaesuOffset(1) = &H0
        cmdYaesuOffset(2) = &H0
        cmdYaesuOffset(3) = &H0
        cmdYaesuOffset(4) = &HF9

        ' Icom frames carry inIcomAdrs at byte 2; they start with the two bytes and end with the
        ' byte that TxFreq uses as its reply start and end triggers.
        cmdIcomShift(0) = &HFE
        cmdIcomShift(1) = &HFE
        cmdIcomShift(2) = inIcomAdrs
        cmdIcomShift(3) = &HE0
        cmdIcomShift(4) = &HF
        cmdIcomShift(5) = &H10
        cmdIcomShift(6) = &HFD

        cmd746Off(0) = &HFE
        cmd746Off(1) = &HFE
        cmd746Off(2) = inIcomAdrs
        cmd746Off(3) = &HE0
        cmd746Off(4) = &HD
        cmd746Off(5) = &H0
        cmd746Off(6) = &H0
        cmd746Off(7) = &H0
        cmd746Off(8) = &H0
        cmd746Off(9) = &H0
        cmd746Off(10) = &HFD

        ' The 731/735 frame is one byte shorter than the 746 frame, so byte 9 is its terminator
        ' and it has no slot for the leading digit.
        cmd736Off(0) = &HFE
        cmd736Off(1) = &HFE
        cmd736Off(2) = inIcomAdrs
        cmd736Off(3) = &HE0
        cmd736Off(4) = &HD
        cmd736Off(5) = &H0
        cmd736Off(6) = &H0
        cmd736Off(7) = &H0
        cmd736Off(8) = &H0
        cmd736Off(9) = &HFD

        ' Without force, nothing is sent unless the radio is online, in FM mode, with
        ' cboToneType.ValueMember empty and no offset send already running. boTxOffsetBusy stops a
        ' second call from interleaving its frames with this one.
        If (chkOnLine.Checked = False Or cboMode.Text <> "FM" Or cboToneType.ValueMember <> "" Or boTxOffsetBusy) And Not force Then
            Exit Sub
        End If
        boTxOffsetBusy = True

        ' Offset commands wait for no reply, so any pending reply length is cleared.
        inExpectedRx = 0
        If Not force Then
            offsetString = Trim(txtTxOffset.Text)
        Else
            offsetString = "0"
        End If
        ChkDecimalFormat(offsetString)

        Try
            ' A leading minus only records the direction, and a leading plus is simply dropped, so
            ' the parsed number is the magnitude. For example, "-0.6" gives chgNeg True and
            ' sngOffset 0.6. "-0" records a negative direction with a zero value, so the direction
            ' code is sent but no offset frame.
            If InStr(offsetString, "-") = 1 Then 'negative
                chgNeg = True
                offsetString = Mid(offsetString, 2, offsetString.Length)
            ElseIf InStr(offsetString, "+") = 1 Then
                offsetString = Mid(offsetString, 2, offsetString.Length)
            End If
        Catch

        End Try

        Try
            ' Text that does not parse, such as an empty box, becomes 0. That selects the
            ' zero-offset direction code and skips the offset frame.
            sngOffset = Convert.ToSingle(offsetString)
        Catch
            sngOffset = 0
        End Try

        Select Case cboRadio.SelectedIndex
            Case inYAESU
                Select Case cboModel.SelectedIndex
                    Case inYAESU100, inYAESU757
                    Case inYAESU817, inYAESU847, inYAESU857, inYAESU897
                        ' For this family, the command code sits in the last byte and the
                        ' direction code in the first. Negative, positive and zero offsets each
                        ' get their own code.
                        cmdYaesuShift(4) = &H9
                        If chgNeg Then
                            cmdYaesuShift(0) = &H9
                        ElseIf sngOffset > 0 Then
                            cmdYaesuShift(0) = &H49
                        Else
                            cmdYaesuShift(0) = &H89
                        End If
                        If sngOffset <> 0 Then
                            Dim freqbuffer As String
                            Dim i As Integer
                            Dim j As Integer
                            Dim inBcdByte As Integer

                            ' Convert.ToString follows the current culture, so a comma decimal
                            ' separator is swapped for a dot. The digit loop below only steps over
                            ' a dot.
                            freqbuffer = Convert.ToString(Math.Abs(sngOffset))
                            If InStr(freqbuffer, ",") > 0 Then
                                Mid(freqbuffer, InStr(freqbuffer, ","), 1) = "."
                            End If

                            FormatFreq(freqbuffer)

                            ' On every model except the 847, the first character of the formatted
                            ' string is dropped, so packing starts one digit later.
                            If cboModel.SelectedIndex <> inYAESU847 Then
                                freqbuffer = Mid(freqbuffer, 2, freqbuffer.Length - 1)
                            End If

                            ' Packs two characters per byte as BCD, with the first character in
                            ' the high nibble: "4" then "5" gives 4*16+5 = 69, which is &H45. A
                            ' dot is stepped over and a space counts as zero. How many bytes get
                            ' filled depends on how many dots are skipped before j passes 10. Here
                            ' bytes fill upward from index 0, most significant first.
                            i = 0
                            j = 1
                            Do
                                inBcdByte = 0
                                If Mid(freqbuffer, j, 1) = "." Then j += 1
                                If Mid(freqbuffer, j, 1) <> " " Then
                                    inBcdByte += Convert.ToInt16(Mid(freqbuffer, j, 1)) * 16
                                End If
                                If Mid(freqbuffer, j + 1, 1) = "." Then j += 1
                                If Mid(freqbuffer, j + 1, 1) <> " " Then
                                    inBcdByte += Convert.ToInt16(Mid(freqbuffer, j + 1, 1))
                                End If
                                cmdYaesuOffset(i) = Convert.ToByte(inBcdByte)
                                i += 1
                                j += 2
                            Loop While j <= 10
                        End If
                        ' The offset value goes first, then after 100 ms the command in
                        ' cmdYaesuShift that sets the shift direction.
                        TxMsg(cmdYaesuOffset)
                        DelayTime(100)
                        TxMsg(cmdYaesuShift)
                    ' For the 890 and 1000, the command code goes in the last byte and the
                    ' direction code in byte 3.
                    Case inYAESU890, inYAESU1000
                        cmdYaesuShift(4) = &H84
                        If chgNeg Then
                            cmdYaesuShift(3) = &H1
                        ElseIf sngOffset > 0 Then
                            cmdYaesuShift(3) = &H2
                        Else
                            cmdYaesuShift(3) = &H0
                        End If
                        If sngOffset <> 0 Then
                            Dim freqbuffer As String
                            Dim i As Integer
                            Dim j As Integer
                            Dim inBcdByte As Integer

                            freqbuffer = Convert.ToString(Math.Abs(sngOffset))
                            If InStr(freqbuffer, ",") > 0 Then
                                Mid(freqbuffer, InStr(freqbuffer, ","), 1) = "."
                            End If

                            FormatFreq(freqbuffer)

                            ' Same packing, but the index counts down from 3, so the most
                            ' significant pair lands in byte 3 and the bytes run least significant
                            ' first.
                            i = 3
                            j = 1
                            Do
                                inBcdByte = 0
                                If Mid(freqbuffer, j, 1) = "." Then j += 1
                                If Mid(freqbuffer, j, 1) <> " " Then
                                    inBcdByte += Convert.ToInt16(Mid(freqbuffer, j, 1)) * 16
                                End If
                                If Mid(freqbuffer, j + 1, 1) = "." Then j += 1
                                If Mid(freqbuffer, j + 1, 1) <> " " Then
                                    inBcdByte += Convert.ToInt16(Mid(freqbuffer, j + 1, 1))
                                End If
                                cmdYaesuOffset(i) = Convert.ToByte(inBcdByte)
                                i -= 1
                                j += 2
                            Loop While j <= 10
                            ' Unlike the 817 family, the offset frame is sent only for a non-zero
                            ' offset, and the direction command is sent in every case after it.
                            TxMsg(cmdYaesuOffset)
                            DelayTime(100)
                        End If
                        TxMsg(cmdYaesuShift)
                End Select
            Case inKen, inELECRAFT
            Case inICOM
                ' Icom gets the direction first, then the offset frame after 100 ms; a zero offset
                ' sends the direction only.
                If chgNeg Then
                    cmdIcomShift(5) = &H11
                ElseIf sngOffset > 0 Then
                    cmdIcomShift(5) = &H12
                Else
                    cmdIcomShift(5) = &H10
                End If
                TxMsg(cmdIcomShift)
                If sngOffset <> 0 Then
                    DelayTime(100)
                    Dim freqbuffer As String
                    Dim i As Integer
                    Dim j As Integer
                    Dim inBcdByte As Integer

                    freqbuffer = Convert.ToString(Math.Abs(sngOffset))
                    If InStr(freqbuffer, ",") > 0 Then
                        Mid(freqbuffer, InStr(freqbuffer, ","), 1) = "."
                    End If

                    FormatFreq(freqbuffer)
                    ' Except on the 731 and 735, byte 9 holds just the single leading character as
                    ' a plain digit, so the pair loop below starts at the second character.
                    If stRadioModel <> "731" And stRadioModel <> "735" Then
                        If Mid(freqbuffer, 1, 1) <> " " Then
                            inBcdByte = Convert.ToInt16(Mid(freqbuffer, 1, 1))
                        Else
                            inBcdByte = 0
                        End If
                        cmd746Off(9) = Convert.ToByte(inBcdByte)
                        chg736 = False
                    Else
                        chg736 = True
                    End If

                    ' The first pair goes into byte 8 and later pairs into lower bytes, so lower
                    ' indexes hold less significant digits. The 731/735 branch writes into its own
                    ' shorter frame.
                    i = 8
                    j = 2
                    Do
                        inBcdByte = 0
                        If Mid(freqbuffer, j, 1) = "." Then j += 1
                        If Mid(freqbuffer, j, 1) <> " " Then
                            inBcdByte += Convert.ToInt16(Mid(freqbuffer, j, 1)) * 16
                        End If
                        If Mid(freqbuffer, j + 1, 1) = "." Then j += 1
                        If Mid(freqbuffer, j + 1, 1) <> " " Then
                            inBcdByte += Convert.ToInt16(Mid(freqbuffer, j + 1, 1))
                        End If
                        If Not chg736 Then
                            cmd746Off(i) = Convert.ToByte(inBcdByte)
                        Else
                            cmd736Off(i) = Convert.ToByte(inBcdByte)
                        End If
                        i -= 1
                        j += 2
                    Loop While j <= 10
                    If chg736 Then
                        TxMsg(cmd736Off)
                    Else
                        TxMsg(cmd746Off)
                    End If
                End If
        End Select
        ' Released so the next non-forced call can run.
        boTxOffsetBusy = False
    End Sub

    ''' <summary>
    ''' Sends buildFreq, an already formatted frequency string, as a set-frequency command for the
    ''' selected radio. For Kenwood, Elecraft and Icom it then arms the receiver to catch the
    ''' radio's reply. The string is read by character position, and both callers shown run
    ''' FormatFreq on it before calling here. Any exception is swallowed, so a failure partway
    ''' returns quietly.
    ''' </summary>
    Private Sub TxFreq(ByVal buildFreq As String)
        Dim cmdKenFreq(13) As Byte
        Dim cmdYaesuFreq(4) As Byte
        Dim cmd746FrScope(10) As Byte
        Dim cmd736Fr(9) As Byte

        Dim chg736 As Boolean

        cmdYaesuFreq(0) = &H0
        cmdYaesuFreq(1) = &H0
        cmdYaesuFreq(2) = &H0
        cmdYaesuFreq(3) = &H0
        cmdYaesuFreq(4) = &HA

        ' The Kenwood buffer is text: two command characters, placeholder bytes from index 2 to
        ' 12, and a terminator. The copy loop overwrites the placeholders from index 3 on.
        cmdKenFreq(0) = &H46
        cmdKenFreq(1) = &H41
        cmdKenFreq(2) = &H30
        cmdKenFreq(3) = &H30
        cmdKenFreq(4) = &H30
        cmdKenFreq(5) = &H30
        cmdKenFreq(6) = &H30
        cmdKenFreq(7) = &H30
        cmdKenFreq(8) = &H30
        cmdKenFreq(9) = &H30
        cmdKenFreq(10) = &H30
        cmdKenFreq(11) = &H30
        cmdKenFreq(12) = &H30
        cmdKenFreq(13) = &H3B

        cmd746FrScope(0) = &HFE
        cmd746FrScope(1) = &HFE
        cmd746FrScope(2) = inIcomAdrs
        cmd746FrScope(3) = &HE0
        cmd746FrScope(4) = &H5
        cmd746FrScope(5) = &H0
        cmd746FrScope(6) = &H0
        cmd746FrScope(7) = &H0
        cmd746FrScope(8) = &H0
        cmd746FrScope(9) = &H0
        cmd746FrScope(10) = &HFD

        cmd736Fr(0) = &HFE
        cmd736Fr(1) = &HFE
        cmd736Fr(2) = inIcomAdrs
        cmd736Fr(3) = &HE0
        cmd736Fr(4) = &H5
        cmd736Fr(5) = &H0
        cmd736Fr(6) = &H0
        cmd736Fr(7) = &H0
        cmd736Fr(8) = &H0
        cmd736Fr(9) = &HFD

        Try
            ' This reset happens even when the radio is offline.
            inHistoryTimer = 0
            If Not chkOnLine.Checked Then Exit Sub
            ' The memory label and name are reset unless a list or priority-list scan is selected.
            ' While a scan is running, they are reset only if the scan type is neither DX cluster
            ' nor scope. The scan note is kept for a range scan.
            If (inScanning = 0) And (cboScanType.SelectedIndex <> inScanList) And (cboScanType.SelectedIndex <> inScanListPriority) Or ((cboScanType.SelectedIndex <> inScanList) And (cboScanType.SelectedIndex <> inScanListPriority) And (cboScanType.SelectedIndex <> inScanDXClstr) And (cboScanType.SelectedIndex <> inScanScope)) Then
                lblMem.Text = ""
                lblName.Text = stDefaultName
                If (cboScanType.SelectedIndex <> inScanRange) Then
                    SetScanNote(" ")
                End If
            End If

            ' Triggers and the expected length from an earlier command are cleared, so Yaesu
            ' sends, which wait for no reply, leave nothing armed.
            inExpectedRx = 0
            SerialPort.StartTrigger = ""
            stEndTrigger = ""

            Select Case cboRadio.SelectedIndex
                Case inYAESU
                    Select Case cboModel.SelectedIndex
                        ' Older Yaesu models: pairs are packed from the second character, counting
                        ' down from byte 3, so the least significant pair ends up at the lowest
                        ' index.
                        Case inYAESU100, inYAESU757, inYAESU890, inYAESU1000
                            Dim i As Integer
                            Dim j As Integer
                            Dim inBcdByte As Integer

                            i = 3
                            j = 2
                            Do
                                inBcdByte = 0
                                If Mid(buildFreq, j, 1) = "." Then j += 1
                                If Mid(buildFreq, j, 1) <> " " Then
                                    inBcdByte += Convert.ToInt16(Mid(buildFreq, j, 1)) * 16
                                End If
                                If Mid(buildFreq, j + 1, 1) = "." Then j += 1
                                If Mid(buildFreq, j + 1, 1) <> " " Then
                                    inBcdByte += Convert.ToInt16(Mid(buildFreq, j + 1, 1))
                                End If
                                cmdYaesuFreq(i) = Convert.ToByte(inBcdByte)
                                i -= 1
                                j += 2
                            Loop While j <= 11
                            cmdYaesuFreq(4) = &HA
                            TxMsg(cmdYaesuFreq)
                        ' The 817 family packs the same pairs upward from byte 0, most significant
                        ' first, and then chooses the command byte.
                        Case inYAESU817, inYAESU847, inYAESU857, inYAESU897
                            Dim i As Integer
                            Dim j As Integer
                            Dim inBcdByte As Integer

                            i = 0
                            j = 2
                            Do
                                inBcdByte = 0
                                If Mid(buildFreq, j, 1) = "." Then j += 1
                                If Mid(buildFreq, j, 1) <> " " Then
                                    inBcdByte += Convert.ToInt16(Mid(buildFreq, j, 1)) * 16
                                End If
                                If Mid(buildFreq, j + 1, 1) = "." Then j += 1
                                If Mid(buildFreq, j + 1, 1) <> " " Then
                                    inBcdByte += Convert.ToInt16(Mid(buildFreq, j + 1, 1))
                                End If
                                cmdYaesuFreq(i) = Convert.ToByte(inBcdByte)
                                i += 1
                                j += 2
                            Loop While j <= 11

                            Select Case cboModel.SelectedIndex
                                Case inYAESU847
                                    ' On the 847, the command byte depends on the VFO mode
                                    ' selection (index 0, 1 or 2); the other models use a single
                                    ' code.
                                    Select Case cboVFOMode.SelectedIndex
                                        Case 0
                                            cmdYaesuFreq(4) = &H1
                                        Case 1
                                            cmdYaesuFreq(4) = &H11
                                        Case 2
                                            cmdYaesuFreq(4) = &H21
                                    End Select
                                Case Else
                                    cmdYaesuFreq(4) = &H1
                            End Select
                            TxMsg(cmdYaesuFreq)
                    End Select
                ' Kenwood and Elecraft take the digits as characters: each position of buildFreq,
                ' dots skipped, is copied by its character code into byte 3 onward. A space leaves
                ' the placeholder in place.
                Case inKen, inELECRAFT
                    Dim i As Integer
                    Dim j As Integer

                    i = 3
                    j = 1
                    Do
                        If Mid(buildFreq, j, 1) = "." Then j += 1
                        If Mid(buildFreq, j, 1) <> " " Then
                            cmdKenFreq(i) = Convert.ToByte(Asc(Mid(buildFreq, j, 1)))
                        End If
                        i += 1
                        j += 1
                    Loop While j <= 12
                    TxMsg(cmdKenFreq)
                    ' Outside a scan, the reply is awaited: 14 bytes framed by "FA" and ";", the
                    ' same length as the frame just sent.
                    If inScanning = 0 Then
                        inExpectedRx = 14
                        SerialPort.StartTrigger = "FA"
                        stEndTrigger = ";"
                        stRxType = "FREQ"
                        Wait4Rx()
                    End If
                Case inICOM
                    Dim i As Integer
                    Dim j As Integer
                    Dim inBcdByte As Integer

                    ' Apart from the 731 and 735, the first two characters go into byte 9 as one
                    ' BCD pair, and the reply is expected to be 11 bytes, the length of that
                    ' frame. The 731/735 frame and reply are 10 bytes.
                    If stRadioModel <> "731" And stRadioModel <> "735" Then
                        inBcdByte = 0
                        If Mid(buildFreq, 1, 1) <> " " Then
                            inBcdByte = Convert.ToInt16(Mid(buildFreq, 1, 1)) * 16
                        End If
                        If Mid(buildFreq, 2, 1) <> " " Then
                            inBcdByte += Convert.ToInt16(Mid(buildFreq, 2, 1))
                        End If
                        cmd746FrScope(9) = Convert.ToByte(inBcdByte)
                        chg736 = False
                        inExpectedRx = 11
                    Else
                        chg736 = True
                        inExpectedRx = 10
                    End If

                    ' The remaining pairs start at the third character and fill bytes 8 downward,
                    ' so lower indexes hold less significant digits.
                    i = 8
                    j = 3
                    Do
                        inBcdByte = 0
                        If Mid(buildFreq, j, 1) = "." Then j += 1
                        If Mid(buildFreq, j, 1) <> " " Then
                            inBcdByte += Convert.ToInt16(Mid(buildFreq, j, 1)) * 16
                        End If
                        If Mid(buildFreq, j + 1, 1) = "." Then j += 1
                        If Mid(buildFreq, j + 1, 1) <> " " Then
                            inBcdByte += Convert.ToInt16(Mid(buildFreq, j + 1, 1))
                        End If
                        If Not chg736 Then
                            cmd746FrScope(i) = Convert.ToByte(inBcdByte)
                        Else
                            cmd736Fr(i) = Convert.ToByte(inBcdByte)
                        End If
                        i -= 1
                        j += 2
                    Loop While j <= 11
                    If chg736 Then
                        TxMsg(cmd736Fr)
                    Else
                        TxMsg(cmd746FrScope)
                    End If
                    ' The reply is awaited when not scanning, or during a scope sweep even while
                    ' scanning. The frame's own start and end bytes serve as triggers.
                    If inScanning = 0 Or btnCtrlScan.Text = "SCOPE" Then
                        SerialPort.StartTrigger = Chr(&HFE) & Chr(&HFE)
                        stEndTrigger = Chr(&HFD)
                        stRxType = "FREQ"
                        Wait4Rx()
                    End If
            End Select
        Catch e As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Every command frame passes through here. It enforces the unregistered usage limit, waits out
    ''' any running timeout, clears the receive buffer, writes to the serial port or the socket, and
    ''' logs the bytes when diagnostics are on.
    ''' </summary>
    Public Sub TxMsg(ByVal cmd() As Byte)
        ' Static, so it persists between calls. A call made while another is still inside, for
        ' example from an event run by DoEvents below, returns at once and its frame is not sent.
        Static inTxMsg As Boolean

        If inTxMsg Then Exit Sub
        inTxMsg = True

        Dim stByte As String
        Dim inByte As Integer
        Dim msg As String
        Dim i As Integer

        Try
            ' With no registration key, the usage counter is checked against a fixed limit. Past
            ' it, a notice is shown, the program goes offline and nothing is sent.
            If Trim(regKey) = "" And insTimeout >= 150000L Then
                MsgBox("This program is not registered." & vbCr & "It is limited to 5 minutes of connection time per use." & vbCr & vbCr & "To register this program, visit" & vbCr & "www.radio-control.example", MsgBoxStyle.OkOnly, "DEMO VERSION LIMIT")
                chkOnLine.Checked = False
                inTxMsg = False
                Exit Sub
            End If

            ' Pumps the message loop until tmrTimeout stops, so a new frame is not written while
            ' the previous exchange is still timing out. Handlers that run here and call TxMsg hit
            ' the static flag and return.
            Do While tmrTimeout.Enabled
                Application.DoEvents()
            Loop

            ' Cleared before writing, so the reply read afterwards holds only this command's
            ' answer.
            stRxBuff = ""
            ' Serial mode writes the frame converted to a string, and socket mode sends only when
            ' connected. With the serial port disabled in serial mode, the frame is dropped and
            ' nothing is logged.
            If Not boComMode And SerialPort.Enabled Then
                SerialPort.Write(SerialNET.Port.ByteArrayToString(cmd))
            ElseIf boComMode Then
                If socRadio.Connected Then
                    RadioSocTxRx(cmd, True)
                End If
            Else
                inTxMsg = False
                Exit Sub
            End If
            ' Each send adds one poll interval to the counter checked above, so the limit counts
            ' sent frames times the poll interval, not elapsed time.
            If Trim(regKey) = "" Then
                insTimeout += tmrPoll.Interval
            End If
            ' The log line shows characters for Kenwood and Elecraft and two-digit hex for the
            ' others: a byte of 5 becomes "05 " and 254 becomes "FE ".
            If mnuRadioDiagnostics.Checked Then
                msg = "Tx: "
                For i = 0 To cmd.Length - 1
                    inByte = Convert.ToInt32(cmd(i))
                    Select Case cboRadio.SelectedIndex
                        Case inKen, inELECRAFT
                            stByte = Chr(inByte)
                            msg += stByte
                        Case Else
                            stByte = Hex(inByte)
                            If stByte.Length = 1 Then stByte = "0" & stByte
                            msg += (stByte & " ")
                    End Select
                Next
                Save2DXLog(msg, False)
            End If
        Catch
            Save2DXLog("Error in TxMsg routine", False)
        End Try
        ' Cleared here and on each early exit above, so the flag never stays set after a return.
        inTxMsg = False
    End Sub

    ''' <summary>
    ''' On a band change while online, polling is paused, the active VFO's stored frequency and mode
    ''' for the new band are loaded, the display and mode are updated, and the frequency is sent.
    ''' The handler acts only while cboBand.ValueMember is empty.
    ''' </summary>
    Private Sub cboBand_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBand.SelectedIndexChanged
        Dim newFreq As String
        Dim newMode As Integer
        Dim newBand As Integer

        Dim modeTemp As Byte

        If cboBand.ValueMember = "" And chkOnLine.Checked Then
            DisablePolling()

            newBand = cboBand.SelectedIndex
            Select Case btnVFO.Text
                Case "VFO-A"
                    newFreq = Convert.ToString(vfoFreqA(newBand))
                    newMode = Convert.ToInt32(vfoModeA(newBand))
                Case "VFO-B"
                    newFreq = Convert.ToString(vfoFreqB(newBand))
                    newMode = Convert.ToInt32(vfoModeB(newBand))
            End Select

            modeTemp = Convert.ToByte(newMode)

            ' Short values are zero-padded on the left to seven characters before formatting, so
            ' "14074" becomes "0014074".
            If newFreq.Length < 7 Then
                newFreq = newFreq.PadLeft(7, "0"c)
            End If

            FormatFreq(newFreq)
            chkBandSpread.Checked = False
            SelectBand(newFreq)
            txtFreqScroll.Text = newFreq
            txtFreq.Text = newFreq
            txtFreqScroll.Visible = True
            ' The mode is set before TxFreq sends the frequency.
            SetMode(modeTemp, newFreq)

            TxFreq(newFreq)
            oldBand = cboBand.Text

            EnableTmrPoll()
            ' Set after TxFreq, which zeroes inHistoryTimer on entry.
            inHistoryTimer = inMaxHistoryTimer

            ResetScope(newFreq)
        End If

        ' Runs whether or not the band was changed: when the scan button shows BECN, scan mode and
        ' the poll timer are restarted.
        If btnCtrlScan.Text = "BECN" Then
            SetScanMode(True)
            tmrPoll.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Switches between VFO A and B and loads the stored frequency and mode of the newly active VFO
    ''' for its remembered band. It relabels the copy button so it copies from the active VFO into
    ''' the other, then sends the frequency.
    ''' </summary>
    Private Sub btnVFO_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnVFO.Click
        Dim newFreq As String
        Dim newMode As Integer

        Dim modeTemp As Byte

        If chkOnLine.Checked Then
            Select Case btnVFO.Text
                Case "VFO-A"
                    btnVFO.Text = "VFO-B"
                    btnAB.Text = "A=B"
                    newFreq = Convert.ToString(vfoFreqB(vfoBandB))
                    newMode = Convert.ToInt32(vfoModeB(vfoBandB))
                    ' Image 1 marks VFO B and image 0 marks VFO A.
                    picBtnBar.Image = ImageList2.Images(1)
                Case "VFO-B"
                    btnVFO.Text = "VFO-A"
                    btnAB.Text = "B=A"
                    newFreq = Convert.ToString(vfoFreqA(vfoBandA))
                    newMode = Convert.ToInt32(vfoModeA(vfoBandA))
                    picBtnBar.Image = ImageList2.Images(0)
            End Select
            picBtnBar.Refresh()

            ' Same sequence as the band change, except polling is not paused first and only
            ' txtFreqScroll gets the new text.
            modeTemp = Convert.ToByte(newMode)
            FormatFreq(newFreq)
            chkBandSpread.Checked = False
            SelectBand(newFreq)
            txtFreqScroll.Text = newFreq
            txtFreqScroll.Visible = True
            SetMode(modeTemp, newFreq)
            TxFreq(newFreq)
            ResetScope(newFreq)
            EnableTmrPoll()
        End If
    End Sub

    ''' <summary>
    ''' Copies the current band's frequency and mode, plus the remembered band index, into the VFO
    ''' named on the left of the button label. Nothing is sent to the radio.
    ''' </summary>
    Private Sub btnAB_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnAB.Click
        Dim cpyBand As Integer

        cpyBand = cboBand.SelectedIndex
        Select Case btnAB.Text
            Case "A=B"
                vfoFreqA(cpyBand) = vfoFreqB(cpyBand)
                vfoModeA(cpyBand) = vfoModeB(cpyBand)
                vfoBandA = vfoBandB
            Case "B=A"
                vfoFreqB(cpyBand) = vfoFreqA(cpyBand)
                vfoModeB(cpyBand) = vfoModeA(cpyBand)
                vfoBandB = vfoBandA
        End Select
        ' The copy button takes the VFO button's colour.
        btnAB.BackColor = btnVFO.BackColor
    End Sub

    Private Sub btnCtrlSplit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtrlSplit.Click
    End Sub

End Class
