' Turns user tuning input into frequency strings and sends tone-squelch settings to the connected
' radio. The coarse slider handler and ProcessFreqStep each work out a new frequency in Hz and
' pass it to ProcessFreqChange. After that, both cancel a scan whenever btnCtrlScan reads "BECN".
' FormatFreq normalises typed text into the 12-character "dddd.ddd.ddd" display form, which
' ProcessFreqStep later reads back by fixed character positions. TxTone builds per-model command
' frames from the tone type, tone and DCS combo boxes and writes them through TxMsg with short
' DelayTime pauses, using blnTxBusy so only one send sequence runs at a time.
#Region "Imports"
Imports System
Imports System.IO.Ports
Imports Microsoft.VisualBasic
#If PocketPC Then
Imports Microsoft.WindowsCE.Forms
#End If
#End Region

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Set by TxTone for the length of one send sequence and cleared at NextChannel3. While it is
    ''' True, further TxTone calls return at once, including any made while TxTone itself changes
    ''' cboToneType or cboTone.
    ''' </summary>
    Private blnTxBusy As Boolean
#Region "Slider event handlers"

    ''' <summary>
    ''' Runs only when cboBand.ValueMember is empty and chkOnLine is checked. Outside bandspread,
    ''' the frequency is bandLow of the selected band plus the slider value times inSliderRes. In
    ''' bandspread, it is the frequency shown in chkBandSpread.Text plus a signed offset in Hz. Any
    ''' exception is swallowed by the empty Catch, so a bad band entry or unparsable text leaves the
    ''' radio untouched.
    ''' </summary>
    Private Sub hscCoarse_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles hscCoarse.ValueChanged
        Dim dblBandBase As Double
        Dim strFreq As String, strFreqx As String
        Dim dblFreq As Double

         Try
            If cboBand.ValueMember = "" And chkOnLine.Checked Then
                'Determine base frequency in Hz
                If chkBandSpread.Checked = False Then
                    dblBandBase = Convert.ToDouble(bandLow.Item(cboBand.SelectedIndex))
                    dblFreq = hscCoarse.Value * inSliderRes
                    ' A step of 8333 is widened to 8333.3334 so that whole multiples land on round
                    ' values: slider 3 gives Math.Round(25000.0002) = 25000 rather than 24999.
                    If inSliderRes = 8333 Then
                        dblFreq = Math.Round(hscCoarse.Value * (inSliderRes + 0.3334))
                    Else
                        dblFreq = Math.Round(hscCoarse.Value * inSliderRes)
                    End If
                Else
                    strFreq = chkBandSpread.Text
                    UnformatFreq(strFreq)
                    dblBandBase = Convert.ToDouble(strFreq)
                    ' In bandspread the slider is centred on the base frequency held in
                    ' chkBandSpread.Text. With Maximum 1000 the offset runs from -500 to +500.
                    dblFreq = hscCoarse.Value - hscCoarse.Maximum \ 2
                End If
                'Build frequency string
                strFreq = Convert.ToString(dblBandBase + dblFreq)
                ' Padding to at least seven digits keeps leading zeros below 1 MHz, so 475000
                ' becomes "0475000". This undotted string is what ProcessFreqChange receives from
                ' the slider.
                strFreq = strFreq.PadLeft(7, "0"c)

                'Format string
                If inScanning Then
                    ' The dotted copy is built only for the band-plan check. FormatFreq takes it
                    ' ByRef and also hides the keypad panel as a side effect.
                    strFreqx = strFreq
                    FormatFreq(strFreqx)
                    'Check band plan
                    ChkBandPlan(strFreqx)
                End If

                'Send frequency to functions
                ProcessFreqChange(strFreq)

                'Check scan status
                If btnCtrlScan.Text = "BECN" Then
                    'Cancel scan if not scanning
                    SetScanMode(False)
                End If
            End If
        Catch
         End Try
    End Sub
#End Region

#Region "Process frequency change"
    ''' <summary>
    ''' Moves the displayed frequency by hz, where negative values step down, and retunes. The text
    ''' is read from whichever of txtFreq or txtFreqScroll is visible and is expected in the
    ''' "dddd.ddd.ddd" layout; the digit groups at positions 1-4, 6-8 and 10-12 are joined, so "
    ''' 14.250.000" gives 14250000 Hz. A step is dropped without any change if the result falls
    ''' below 10000 Hz or outside bandLow..bandLow+bandSpan of the selected band. There is no Catch
    ''' here, so non-numeric text makes Convert.ToInt64 throw to the caller.
    ''' </summary>
    Private Sub ProcessFreqStep(ByVal hz As Long)
        Dim strFreq As String, strFreqx As String
        Dim lngFreq, lngFreqBase As Long

        If txtFreqScroll.Visible = False Then
            strFreqx = Trim(Mid(txtFreq.Text, 1, 4)) & _
                       Trim(Mid(txtFreq.Text, 6, 3)) & _
                       Trim(Mid(txtFreq.Text, 10, 3))
        Else
            strFreqx = Trim(Mid(txtFreqScroll.Text, 1, 4)) & _
                       Trim(Mid(txtFreqScroll.Text, 6, 3)) & _
                       Trim(Mid(txtFreqScroll.Text, 10, 3))
        End If
        'Get frequency in Hz
        lngFreq = Convert.ToInt64(strFreqx)
        'Add increment
        lngFreq += hz
        'Set minimum
        If lngFreq < 10000 Then Exit Sub
        'Check lower bound of band
        lngFreqBase = Convert.ToInt64(bandLow.Item(cboBand.SelectedIndex))
        'Check upper bound of band
        Dim lngFreqMax As Long = Convert.ToInt64(bandLow.Item(cboBand.SelectedIndex)) _
                                  + Convert.ToInt64(bandSpan.Item(cboBand.SelectedIndex))
        'Compare
        If lngFreq < lngFreqBase _
           Or lngFreq > lngFreqMax Then Exit Sub
        'Format string
        strFreq = Convert.ToString(lngFreq)
        ' Rebuilds the dotted form from the digit count; the 10000 Hz floor keeps that count at 5
        ' or more. For example, 14250100 has 8 digits and gives "14.250.100", while 12345 gives
        ' "0.012.345".
        Select Case strFreq.Length
            Case 5
                strFreqx = "0.0" & Mid(strFreq, 1, 2) & "." & Mid(strFreq, 3, 3)
            Case 6
                strFreqx = "0." & Mid(strFreq, 1, 3) & "." & Mid(strFreq, 4, 3)
            Case 7
                strFreqx = Mid(strFreq, 1, 1) & "." & Mid(strFreq, 2, 3) & "." & Mid(strFreq, 5, 3)
            Case 8
                strFreqx = Mid(strFreq, 1, 2) & "." & Mid(strFreq, 3, 3) & "." & Mid(strFreq, 6, 3)
            Case 9
                strFreqx = Mid(strFreq, 1, 3) & "." & Mid(strFreq, 4, 3) & "." & Mid(strFreq, 7, 3)
            Case 10
                strFreqx = Mid(strFreq, 1, 4) & "." & Mid(strFreq, 5, 3) & "." & Mid(strFreq, 8, 3)
        End Select
        'Send frequency to functions
        ProcessFreqChange(strFreqx)
        'Check scan status
        If btnCtrlScan.Text = "BECN" Then
            'Cancel scan if not scanning
            SetScanMode(False)
        End If
    End Sub

    ''' <summary>
    ''' Rewrites typed frequency text in place as a 12-character "dddd.ddd.ddd" string. The first
    ''' '.' sits at position 5, with spaces on the left and zeros filling the right. Text already in
    ''' dotted form is only left-padded. Undotted input of up to 4 digits is read as whole MHz, 5 or
    ''' 6 digits as MHz with three decimals, and 7 to 10 digits as Hz. Every caller also closes and
    ''' repositions pnlKeyPad.
    ''' </summary>
    Private Sub FormatFreq(ByRef freq As String)
        Dim strFreqx As String
        Dim intDecimal As Integer

        'Hide numeric keypad
        With pnlKeyPad
            .SendToBack()
            .Visible = False
            .Left = 384
            .Top = txtFreq.Top
        End With

        'Change commas to '.'
        Do While InStr(freq, ",") > 0
            ' The Mid statement overwrites each comma in place, and the loop repeats until InStr
            ' finds none, so "14,250,000" becomes "14.250.000".
            Mid(freq, InStr(freq, ","), 1) = "."
        Loop

        'Avoid readjusting formatted frequency
        If InStrRev(freq, ".") - InStr(freq, ".") = 4 And _
            freq.Length - InStrRev(freq, ".") = 3 Then
            ' Already dotted means two dots four apart with three digits after the last. For
            ' example, "14.250.000" has dots at 3 and 7 and length 10, so it is only padded to "
            ' 14.250.000".
            freq = freq.PadLeft(12, " "c)
            Exit Sub
        End If

        'Put fraction in string
        strFreqx = Trim(freq)
        'Add '.' if omitted - assume value in MHz if >4 digits
        If InStr(strFreqx, ".") = 0 And strFreqx.Length < 5 Then
            ' The appended dot marks short input as whole MHz, so "7" becomes "7." and ends up as
            ' "   7.000.000".
            strFreqx &= "."
        End If

        'Add leading '0's
        Select Case InStr(strFreqx, ".")
            ' Leading spaces, plus a 0 when the text starts with '.', shift the first dot to
            ' position 5; for example, "14.2" becomes "  14.2".
            Case 1 : strFreqx = "   0" & strFreqx
            Case 2 : strFreqx = "   " & strFreqx
            Case 3 : strFreqx = "  " & strFreqx
            Case 4 : strFreqx = " " & strFreqx
        End Select

        intDecimal = InStr(strFreqx, ".")
        If intDecimal = 5 Then
            'Decimal point at position 5
            'See if a second '.' is also present
            If InStrRev(strFreqx, ".") = 5 Then
                'Only one '.'
                Select Case strFreqx.Length
                    ' Fills out the missing fraction digits: "  14.2" has length 6 and becomes "
                    ' 14.200.000".
                    Case 5 :  'Add trailing "000.000"
                        strFreqx &= "000.000"
                    Case 6 :  'Add trailing "00.000"
                        strFreqx &= "00.000"
                    Case 7 :  'Add trailing "0.000"
                        strFreqx &= "0.000"
                    Case 8 :  'Add trailing ".000"
                        strFreqx &= ".000"
                End Select
            End If
        Else
            ' Reached when the first dot is not at position 5, which for digit-only input means
            ' five or more digits. Five or six digits become MHz with three decimals, so "144390"
            ' gives " 144.390". Seven to ten digits become full Hz, so "1425000" gives "
            ' 1.425.000".
            Select Case strFreqx.Length
                Case 1 : strFreqx = "   " & strFreqx & "."
                Case 2 : strFreqx = "  " & strFreqx & "."
                Case 3 : strFreqx = " " & strFreqx & "."
                Case 4 : strFreqx = "   " & Mid(strFreqx, 1, 1) & "." & Mid(strFreqx, 2, 3)
                Case 5 : strFreqx = "  " & Mid(strFreqx, 1, 2) & "." & Mid(strFreqx, 3, 3)
                Case 6 : strFreqx = " " & Mid(strFreqx, 1, 3) & "." & Mid(strFreqx, 4, 3)
                Case 7 : strFreqx = "   " & Mid(strFreqx, 1, 1) & "." & Mid(strFreqx, 2, 3) & "." & Mid(strFreqx, 5, 3)
                Case 8 : strFreqx = "  " & Mid(strFreqx, 1, 2) & "." & Mid(strFreqx, 3, 3) & "." & Mid(strFreqx, 6, 3)
                Case 9 : strFreqx = " " & Mid(strFreqx, 1, 3) & "." & Mid(strFreqx, 4, 3) & "." & Mid(strFreqx, 7, 3)
                Case 10 : strFreqx = Mid(strFreqx, 1, 4) & "." & Mid(strFreqx, 5, 3) & "." & Mid(strFreqx, 8, 3)
            End Select
        End If

        'Insert second '.' if missing
        If InStr(strFreqx, ".") = 5 And InStrRev(strFreqx, ".") = 5 Then
            ' Splits a longer single-dot fraction after its third decimal: "  14.2505" becomes "
            ' 14.250.5", and the pad below makes it "  14.250.500". For "  12.345", built from
            ' five digits, it appends a bare '.' that the pad fills to "  12.345.000".
            strFreqx = Mid(strFreqx, 1, 8) & "." & Mid(strFreqx, 9, 4)
        End If

        'Pad with trailing "0"s
        freq = strFreqx.PadRight(12, "0"c)
    End Sub
#End Region

#Region "Tone code"
    ''' <summary>
    ''' Sends the tone type, tone and DCS selections to the radio, but only when online, in FM, with
    ''' cboToneType.ValueMember empty and no other send in progress. The inYaesu radios get
    ''' five-byte frames with four parameter bytes followed by an opcode. The inKen and inElecraft
    ''' radios get ASCII "TN"/"TO" commands. The inIcom radios get frames that start FE FE with the
    ''' address from inIcomAdrs and end with FD.
    ''' </summary>
    Private Sub TxTone()
        ' byteTxMsg1, byteTxMsg3 and byteTxMsg4 are the five-byte type, DCS and tone frames, with
        ' their opcode in byte 4. byteTxMsg2 and byteTxMsg5 are the ASCII tone-number and tone-on
        ' commands.
        Dim byteTxMsg1(4) As Byte
        Dim byteTxMsg2(4), byteTxMsg3(4), byteTxMsg4(4) As Byte
        Dim byteTxMsg5(3), byteICRxMsg2(7), byteICRx2Msg2(7) As Byte
        Dim byteTxMsg7(8), byteTxMsg8(8) As Byte
        Dim strToneCode As String
        Dim intToneHi, intToneLo As Integer
        'Control values to set
        byteTxMsg1(0) = 0 : byteTxMsg1(1) = 0 : byteTxMsg1(2) = 0 : byteTxMsg1(3) = 0 _
                         : byteTxMsg1(4) = &HA 'Tone code,set frequency, save
        byteTxMsg4(0) = 0 : byteTxMsg4(1) = 0 : byteTxMsg4(2) = 0 : byteTxMsg4(3) = 0 _
                         : byteTxMsg4(4) = &HB 'Tone squelch code,set frequency, save
        byteTxMsg3(0) = 0 : byteTxMsg3(1) = 0 : byteTxMsg3(2) = 0 : byteTxMsg3(3) = 0 _
                         : byteTxMsg3(4) = &HC 'DCS code,set frequency, save
        byteTxMsg2(0) = &H54 : byteTxMsg2(1) = &H4E : byteTxMsg2(2) = &H30 : byteTxMsg2(3) = &H30 : byteTxMsg2(4) = &H3B 'TN00; - none
        byteTxMsg5(0) = &H54 : byteTxMsg5(1) = &H4F : byteTxMsg5(2) = &H30 : byteTxMsg5(3) = &H3B 'TO0; - none
        'Icom messages 
        byteICRxMsg2(0) = &HFE : byteICRxMsg2(1) = &HFE : byteICRxMsg2(2) = inIcomAdrs : byteICRxMsg2(3) = &HE0 : byteICRxMsg2(4) = &H16 : byteICRxMsg2(5) = &H42 : byteICRxMsg2(6) = &H0 : byteICRxMsg2(7) = &HFD
        byteICRx2Msg2(0) = &HFE : byteICRx2Msg2(1) = &HFE : byteICRx2Msg2(2) = inIcomAdrs : byteICRx2Msg2(3) = &HE0 : byteICRx2Msg2(4) = &H16 : byteICRx2Msg2(5) = &H43 : byteICRx2Msg2(6) = &H0 : byteICRx2Msg2(7) = &HFD
        ' byteTxMsg7 and byteTxMsg8 differ only in byte 5 (&H0 versus &H1), and bytes 6 and 7
        ' later receive the BCD tone. byteICRxMsg2 and byteICRx2Msg2 differ in byte 5 (&H42 versus
        ' &H43); their byte 6 stays 0 unless the tone branch sets it to 1.
        byteTxMsg7(0) = &HFE : byteTxMsg7(1) = &HFE : byteTxMsg7(2) = inIcomAdrs : byteTxMsg7(3) = &HE0 : byteTxMsg7(4) = &H1B : byteTxMsg7(5) = &H0 : byteTxMsg7(6) = &H0 : byteTxMsg7(7) = &H0 : byteTxMsg7(8) = &HFD
        byteTxMsg8(0) = &HFE : byteTxMsg8(1) = &HFE : byteTxMsg8(2) = inIcomAdrs : byteTxMsg8(3) = &HE0 : byteTxMsg8(4) = &H1B : byteTxMsg8(5) = &H1 : byteTxMsg8(6) = &H0 : byteTxMsg8(7) = &H0 : byteTxMsg8(8) = &HFD

        ' These guards run before blnTxBusy is set, so an early return here can never leave the
        ' flag stuck.
        If chkOnLine.Checked = False Then Exit Sub

        'Tone applies to FM only
        If cboMode.Text <> "FM" Then Exit Sub
        If cboToneType.ValueMember <> "" Then Exit Sub
        If blnTxBusy Then Exit Sub

        'Block re-entry while tone is sent
        blnTxBusy = True

        ' An index of -1 means nothing is selected. Forcing 0 gives the branches below a definite
        ' selection, with tone type 0 taking the no-tone paths.
        Try 'Restore to default tone if nothing selected
            If cboToneType.SelectedIndex < 0 Then cboToneType.SelectedIndex = 0
            If cboTone.SelectedIndex < 0 Then cboTone.SelectedIndex = 0
            If cboDCS.SelectedIndex < 0 Then cboDCS.SelectedIndex = 0
        Catch
        End Try

        ' Any exception inside this Try, such as tone text that will not parse on the inIcom path,
        ' ends in the empty Catch and falls through to NextChannel3, so blnTxBusy is still
        ' cleared.
        Try
            Select Case cboRadio.SelectedIndex
                Case inYaesu
                    Select Case cboModel.SelectedIndex
                        ' inYaesu100 first sends the tone or DCS list index less one in all four
                        ' parameter bytes, with opcode &H90 or &H91. It then sends the tone type
                        ' 1-3 (0 for none), repeated four times with opcode &H92, at NextChannel2.
                        Case inYaesu100
                            Select Case cboToneType.SelectedIndex
                                Case 1, 2 'Tone, TSQL
                                    byteTxMsg4(4) = &H90
                                    byteTxMsg4(0) = CByte(cboTone.SelectedIndex - 1)
                                Case 3 'Dcode
                                    byteTxMsg4(4) = &H91
                                    byteTxMsg4(0) = CByte(cboDCS.SelectedIndex - 1)
                                Case Else
                                    GoTo NextChannel
                            End Select
                            byteTxMsg4(1) = byteTxMsg4(0)
                            byteTxMsg4(2) = byteTxMsg4(0)
                            byteTxMsg4(3) = byteTxMsg4(0)
                            TxMsg(byteTxMsg4)
                            inExpectedRx = 0 'no check
NextChannel:
                            Select Case cboToneType.SelectedIndex
                                Case 1 'tone
                                    byteTxMsg1(0) = &H1
                                Case 2 'Tsql
                                    byteTxMsg1(0) = &H2
                                Case 3 'Dcode
                                    byteTxMsg1(0) = &H3
                                Case Else
                                    byteTxMsg1(0) = &H0
                            End Select
                            byteTxMsg1(1) = byteTxMsg1(0)
                            byteTxMsg1(2) = byteTxMsg1(0)
                            byteTxMsg1(3) = byteTxMsg1(0)
                            byteTxMsg1(4) = &H92 '??Final tone scan selection??
                            DelayTime(50)
                            GoTo NextChannel2
                        ' inYaesu757 sends nothing and goes straight to releasing blnTxBusy.
                        Case inYaesu757
                            'No tone capability
                            GoTo NextChannel3

                        'FT-817/847/857/897
                        ' FT-817,FT-857 & FT-897 all(?) use same Series II codes (Inconsistent w/ user mtl)
                        Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                            ' Byte 0 of the type frame carries the tone type, and the matching
                            ' combo text becomes the code to send; with no tone type, the code
                            ' starts empty.
                            Select Case cboToneType.SelectedIndex
                                Case 1 'Tone
                                    byteTxMsg1(0) = &H4A
                                    strToneCode = cboTone.Text
                                Case 2 'Tsql
                                    byteTxMsg1(0) = &H2A
                                    strToneCode = cboTone.Text
                                Case 3 'DCS
                                    byteTxMsg1(0) = &HA
                                    strToneCode = cboDCS.Text
                                Case Else
                                    byteTxMsg1(0) = &H8A
                                    strToneCode = ""
                            End Select
                            Select Case cboModel.SelectedIndex
                                'Add VFO-B code for tone type messages
                                Case inYaesu847
                                    ' For inYaesu847, the high nibble of each opcode follows
                                    ' cboVFOMode: index 0, 1 or 2 gives &HA, &H1A or &H2A here,
                                    ' and the same pattern applies to &HB and &HC below.
                                    Select Case cboVFOMode.SelectedIndex
                                        Case 0
                                            byteTxMsg1(4) = &HA
                                        Case 1
                                            byteTxMsg1(4) = &H1A
                                        Case 2
                                            byteTxMsg1(4) = &H2A
                                    End Select
                            End Select
                            'Normalize decimal if found
                            If InStr(strToneCode, ".") > 0 Then 'Decimal point present
                                ' Drops the point and keeps one decimal digit: "88.5" becomes
                                ' "885", and "123.0" becomes "1230". A tone without a point gets a
                                ' 0 appended, so "100" gives "1000". DCS codes are left as typed,
                                ' so "023" later pads to "0023".
                                strToneCode = Mid(strToneCode, 1, InStr(strToneCode, ".") - 1) _
                                         & Mid(strToneCode, InStr(strToneCode, ".") + 1, 1)
                            ElseIf cboToneType.SelectedIndex <> 3 Then
                                strToneCode &= "0"
                            End If
                            'No tone value - send tone type only
                            If strToneCode.Length = 0 Then GoTo NextChannel2
                            'Pad strings < 4 with leading "0"s
                            If strToneCode.Length < 4 Then strToneCode = "0" & strToneCode
                            ' All models except inYaesu847, and DCS on inYaesu847 too, take the
                            ' four-digit code as BCD. Because only one 0 is prepended above, the
                            ' code needs at least three characters to fill all four digits.
                            If cboModel.SelectedIndex <> inYaesu847 Or cboToneType.SelectedIndex = 3 Then
                                Try
                                    ' Packs four decimal digits as two BCD bytes: "0885" gives
                                    ' intToneHi = &H08 and intToneLo = &H85. A non-digit leaves both
                                    ' at their previous values, 0 on first use.
                                    intToneHi = Convert.ToInt32(Mid(strToneCode, 1, 1)) * 16 + Convert.ToInt32(Mid(strToneCode, 2, 1))
                                    intToneLo = Convert.ToInt32(Mid(strToneCode, 3, 1)) * 16 + Convert.ToInt32(Mid(strToneCode, 4, 1))
                                Catch
                                End Try
                            Else
                                ' For a tone, inYaesu847 takes a hex string from toneTbl847 at the
                                ' cboTone index and sends it in both bytes; a DCS code goes as BCD
                                ' above.
                                strToneCode = Convert.ToString(toneTbl847(cboTone.SelectedIndex))
                                intToneHi = CInt("&h" & strToneCode)
                                intToneLo = intToneHi
                            End If
                            ' Tone and tone squelch values go in the tone frame, and DCS values go
                            ' in the DCS frame, each laid out hi, lo, hi, lo. With tone type 0,
                            ' neither frame is sent and only the type frame follows.
                            Select Case cboToneType.SelectedIndex
                                Case 1, 2 'Tone,TSQL
                                    byteTxMsg4(0) = CByte(intToneHi)
                                    byteTxMsg4(1) = CByte(intToneLo)
                                    byteTxMsg4(2) = byteTxMsg4(0)
                                    byteTxMsg4(3) = byteTxMsg4(1)
                                    Select Case cboModel.SelectedIndex
                                        'Add VFO-B code for tone type messages
                                        Case inYaesu847
                                            Select Case cboVFOMode.SelectedIndex
                                                Case 0
                                                    byteTxMsg4(4) = &HB
                                                Case 1
                                                    byteTxMsg4(4) = &H1B
                                                Case 2
                                                    byteTxMsg4(4) = &H2B
                                            End Select
                                    End Select
                                    TxMsg(byteTxMsg4)
                                    inExpectedRx = 0 'no check
                                Case 3 'Dcode
                                    byteTxMsg3(0) = CByte(intToneHi)
                                    byteTxMsg3(1) = CByte(intToneLo)
                                    byteTxMsg3(2) = byteTxMsg3(0)
                                    byteTxMsg3(3) = byteTxMsg3(1)
                                    Select Case cboModel.SelectedIndex
                                        'Add VFO-B code for tone type mode
                                        Case inYaesu847
                                            Select Case cboVFOMode.SelectedIndex
                                                Case 0
                                                    byteTxMsg3(4) = &HC
                                                Case 1
                                                    byteTxMsg3(4) = &H1C
                                                Case 2
                                                    byteTxMsg3(4) = &H2C
                                            End Select
                                    End Select
                                    TxMsg(byteTxMsg3)
                                    inExpectedRx = 0 'no check
                            End Select
                            DelayTime(50)
NextChannel2:
                            ' The value frame always goes first and the type frame follows after
                            ' the pause; inYaesu100 also jumps here to send its type frame.
                            TxMsg(byteTxMsg1)
                            inExpectedRx = 0 'no check

                        'FT-817/847/857/897 section
                        '*****************************************
                        '*****************************************
                        ' FT-890
                        Case inYaesu890, inYaesu1000
                            ' inYaesu890 and inYaesu1000 act only on tone type 1, sending the
                            ' cboTone index less one in all four bytes with opcode &H90. No type
                            ' frame is sent for these models.
                            Select Case cboToneType.SelectedIndex
                                Case 1  'Tone
                                    byteTxMsg4(0) = CByte(cboTone.SelectedIndex - 1)
                                    byteTxMsg4(1) = byteTxMsg4(0)
                                    byteTxMsg4(2) = byteTxMsg4(0)
                                    byteTxMsg4(3) = byteTxMsg4(0)
                                    byteTxMsg4(4) = &H90
                                    TxMsg(byteTxMsg4)
                                    inExpectedRx = 0 'no check
                                Case Else
                                    'No tone capability

                            End Select
                    End Select
                ' For tone type 1, the cboTone index becomes two ASCII digits after "TN", and
                ' "TO1;" switches the tone on; for example, index 23 gives "TN23;" and index 5
                ' gives "TN05;". Indices outside 1-38 reset cboTone to 0 and send "TN00;" then
                ' "TO0;". Any other tone type sends only "TO0;".
                Case inKen, inElecraft
                    Select Case cboToneType.SelectedIndex
                        Case 1
                            byteTxMsg5(2) = &H31
                            Select Case cboTone.SelectedIndex
                                Case 1 To 9
                                    byteTxMsg2(3) = CByte(48 + cboTone.SelectedIndex)
                                Case 10 To 19
                                    byteTxMsg2(2) = &H31
                                    byteTxMsg2(3) = CByte(48 + cboTone.SelectedIndex - 10)
                                Case 20 To 29
                                    byteTxMsg2(2) = &H32
                                    byteTxMsg2(3) = CByte(48 + cboTone.SelectedIndex - 20)
                                Case 30 To 38
                                    byteTxMsg2(2) = &H33
                                    byteTxMsg2(3) = CByte(48 + cboTone.SelectedIndex - 30)
                                Case Else
                                    cboTone.SelectedIndex = 0
                                    byteTxMsg5(2) = &H30
                            End Select
                            TxMsg(byteTxMsg2) 'Select tone
                            DelayTime(50)
                            TxMsg(byteTxMsg5)
                        Case Else
                            TxMsg(byteTxMsg5)
                    End Select
                    'IC703/706 section *********************************
                Case inIcom
                    ' Tone text is packed as BCD like the five-byte frames, except that no 0 is
                    ' appended when there is no point; "88.5" gives &H08 &H85 in bytes 6 and 7.
                    ' Tone type 1 sends byteTxMsg7 and sets the &H42 setting to 1, leaving &H43 as
                    ' it was. Tone squelch also sends byteTxMsg8 and sets &H43 to 1.
                    Select Case cboToneType.SelectedIndex
                        Case 1, 2 'Tone
                            strToneCode = cboTone.Text
                            If InStr(strToneCode, ".") > 0 Then 'Decimal point present
                                strToneCode = Mid(strToneCode, 1, InStr(strToneCode, ".") - 1) _
                                         & Mid(strToneCode, InStr(strToneCode, ".") + 1, 1)
                            End If
                            If strToneCode.Length = 0 Then GoTo NoToneIcom
                            'Pad strings < 4 with leading "0"s
                            If strToneCode.Length < 4 Then strToneCode = "0" & strToneCode
                            ' These conversions have no local Try, so non-digit text aborts the
                            ' sequence through the outer Catch before any frame is sent.
                            intToneHi = Convert.ToInt32(Mid(strToneCode, 1, 1)) * 16 + Convert.ToInt32(Mid(strToneCode, 2, 1))
                            intToneLo = Convert.ToInt32(Mid(strToneCode, 3, 1)) * 16 + Convert.ToInt32(Mid(strToneCode, 4, 1))
                            byteTxMsg7(6) = CByte(intToneHi)
                            byteTxMsg7(7) = CByte(intToneLo)
                            byteTxMsg8(6) = byteTxMsg7(6)
                            byteTxMsg8(7) = byteTxMsg7(7)
                            byteICRxMsg2(6) = &H1
                            byteICRx2Msg2(6) = &H1
                            TxMsg(byteTxMsg7) 'set sub freq
                            inExpectedRx = 0 'no check
                            DelayTime(50) 'delay 50ms
                            TxMsg(byteICRxMsg2) 'set Tone mode
                            If cboToneType.SelectedIndex = 2 Then 'for TSQL
                                DelayTime(50)
                                TxMsg(byteTxMsg8)
                                DelayTime(50)
                                TxMsg(byteICRx2Msg2) 'set TSQL mode
                            End If
                        ' DCS is refused with a message and the tone type is reset to 0. blnTxBusy
                        ' is still set at that point, so a TxTone call made during the reset
                        ' returns at once.
                        Case 3
                            strToneCode = cboDCS.Text
                            MsgBox("DCS coding not currently supported in CTR-Remote. Resetting to No Tone.", , "DCS")
                            cboToneType.SelectedIndex = 0
                            GoTo NextChannel3
                        Case Else
' Sends both settings with byte 6 left at 0, the value that the tone branch replaces with 1. This
' label is also reached by GoTo when the tone text is empty.
NoToneIcom:
                            strToneCode = ""
                            TxMsg(byteICRxMsg2)
                            inExpectedRx = 0 'no check
                            DelayTime(50) 'delay 50ms
                            TxMsg(byteICRx2Msg2)
                    End Select
            End Select
        Catch
        End Try
NextChannel3:
        ' Every path after blnTxBusy is set, including the outer Catch, ends here, so the busy
        ' flag is always released.
        blnTxBusy = False
    End Sub
#End Region

End Class
