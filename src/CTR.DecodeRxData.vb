' Decodes one radio reply held in stRxBuff and acts on it, and separately fills the per-radio VFO
' mode tables. DecodeRxData1 first classifies an inIcom reply by its command byte and optionally
' logs a hex dump. By reply type it then turns S-meter data into a 0-15 bar and S-unit label,
' updates the scope array, and decides whether scanning stops or pauses; squelch, frequency and
' model replies take their own branches. It shares form state such as inScanning, stRxType,
' arScope and the menu checkmarks with the rest of the form. It ends by cycling polling off and on
' and clearing stRxBuff, except that a failed parse jumping to exsub only clears the buffer.
' SetVFOModeArray rebuilds vfoModeA for the chosen radio family and copies it into vfoModeB.
Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes no parameters and reads the shared receive buffer and form controls. For the inIcom
    ''' selection the reply type is worked out here from the reply bytes; for other selections
    ''' stRxType is used as it stands on entry.
    ''' </summary>
    Private Sub DecodeRxData1()
        Dim stSMtr, stRxBuff1, stRxByte As String
        Dim inL, inOpModeIntermediate As Integer

        ' Decoding works on this local copy, while the shared buffer is cleared at the end on
        ' every path that reaches exsub.
        stRxBuff1 = stRxBuff
        ' An empty buffer is discarded at once, so Asc below never receives the empty string that
        ' Mid$ of a zero-length reply would give, which would throw.
        If stRxBuff1.Length = 0 Then
            stRxBuff = ""
            Exit Sub
        End If

        ' The reply type comes from the reply itself. Codes 3 to 6 mean frequency, 21 means a
        ' level reply and 25 means model; any other code leaves stRxType unchanged.
        If cboRadio.SelectedIndex = inIcom Then
            inOpModeIntermediate = Asc(Mid$(stRxBuff1, 5, 1))
            Select Case inOpModeIntermediate 'icom opmode code is 5th byte
                Case 3, 4, 5, 6
                    stRxType = "FREQ"
                Case 21 'level cmd
                    ' The 6th byte then separates squelch status from S-meter level. Only a value
                    ' of exactly 1 means squelch, and every other value is decoded as S-meter
                    ' data.
                    inOpModeIntermediate = Asc(Mid$(stRxBuff1, 6, 1))
                    If inOpModeIntermediate = 1 Then
                        stRxType = "SQUELCH"
                    Else
                        stRxType = "SMTR"
                    End If
                Case 25 'icom radio model
                    stRxType = "MODEL"
            End Select
        End If

        ' With diagnostics on, the raw reply is logged before any decoding, so it is recorded even
        ' if decoding later fails. Other radio selections log only the prefix.
        If mnuRadioDiagnostics.Checked Then
            Dim st As String = "Rx " & stRxType & ": "
            Select Case cboRadio.SelectedIndex
                Case inYaesu, inKen, inElecraft '2 bytes each
                    ' These replies are already text, so they are split into 2-character groups
                    ' exactly as received.
                    For inL = 1 To stRxBuff1.Length Step 2
                        stRxByte = Mid$(stRxBuff1, inL, 2)
                        st = st & stRxByte & " "
                    Next
                Case inIcom '1 byte each
                    For inL = 1 To stRxBuff1.Length
                        ' Each byte is shown by its character code in hex, so a byte of 11 becomes
                        ' "B" and then "0B".
                        stRxByte = Hex$(Asc(Mid$(stRxBuff1, inL, 1)))
                        ' Hex$ drops leading zeros, so single-digit results are padded to keep
                        ' every byte two characters wide.
                        If stRxByte.Length = 1 Then stRxByte = "0" & stRxByte
                        st = st & stRxByte & " "
                    Next
            End Select
            Save2DXLog(st, False)
        End If

        ' boStopScan and stLog are set during the scan checks and acted on together at exit2. This
        ' way the scan button and note are updated only once per reply.
        Dim boStopScan As Boolean = False
        Dim stLog As String = ""
        ' inStatus starts at 0. A two-character reply that is not hex is skipped like a reply of
        ' another length. Bit 7 of inStatus drives the open-squelch test at checkScan.
        Dim inStatus As Integer = 0

        ' UCase makes the match independent of the case in which stRxType was stored.
        Select Case UCase(stRxType)
            Case "SMTR"
                'decode s-meter data, display bargraph, log
                Try
                    Select Case cboRadio.SelectedIndex

                        Case inYaesu
                            ' Each inYaesu model has its own reply length and scale. A model with
                            ' no case leaves the bar untouched and goes straight to exit2.
                            Select Case cboModel.SelectedIndex

                                Case inYaesu100
                                    ' Only an 18-character reply is decoded, and its value is
                                    ' shown as a raw number: "0C" gives bar 12 and label "S12".
                                    ' The GoTo skips the S-unit text and colour mapping. Any
                                    ' conversion or bar error jumps to exsub, which clears only
                                    ' the buffer and skips the polling restart at the end.
                                    If stRxBuff1.Length = 18 Then
                                        Try
                                            'value at 7th-8th place index.
                                            inStatus = "&h" & Mid$(stRxBuff1, 7, 2)
                                            prgSMtr.Value = inStatus
                                            stSMtr = System.Convert.ToString(inStatus)
                                            GoTo showSMtr
                                        Catch
                                            GoTo exsub
                                        End Try
                                    Else
                                        GoTo exit2
                                    End If

                                Case inYaesu757
                                    ' A 2-character hex reply is mapped in reverse: 0 gives the
                                    ' full bar of 15, 10 gives 5, 11 jumps to 3 and 12 gives 1,
                                    ' while 13 and above give 0. Non-hex text goes to exit2
                                    ' without touching the bar.
                                    If stRxBuff1.Length = 2 Then
                                        Try
                                            inStatus = "&h" & stRxBuff1
                                        Catch
                                            GoTo exit2
                                        End Try
                                        Select Case inStatus
                                            Case 0
                                                prgSMtr.Value = 15
                                            Case 1
                                                prgSMtr.Value = 14
                                            Case 2
                                                prgSMtr.Value = 13
                                            Case 3
                                                prgSMtr.Value = 12
                                            Case 4
                                                prgSMtr.Value = 11
                                            Case 5
                                                prgSMtr.Value = 10
                                            Case 6
                                                prgSMtr.Value = 9
                                            Case 7
                                                prgSMtr.Value = 8
                                            Case 8
                                                prgSMtr.Value = 7
                                            Case 9
                                                prgSMtr.Value = 6
                                            Case 10
                                                prgSMtr.Value = 5
                                            Case 11
                                                prgSMtr.Value = 3
                                            Case 12
                                                prgSMtr.Value = 1
                                            Case Else
                                                prgSMtr.Value = 0
                                        End Select

                                        ' With bit 7 set, the unsquelch test at checkScan cannot
                                        ' fire for this model, so only the threshold test can act.
                                        inStatus = &HFF 'force S-mtr parsing

                                    Else
                                        GoTo exit2
                                    End If

                                Case inYaesu847
                                    If stRxBuff1.Length = 2 Then
                                        Try
                                            inStatus = "&h" & stRxBuff1
                                        Catch
                                            GoTo exit2
                                        End Try
                                        ' Only the low five bits count, halved to fit the bar. For
                                        ' example, "9E" is 158, And &H1F gives 30, and \2 gives
                                        ' 15. inStatus keeps the raw byte, so its bit 7 decides
                                        ' the unsquelch test later; a reply of "1E" would trigger
                                        ' it.
                                        prgSMtr.Value = (inStatus And &H1F) \ 2
                                    Else
                                        GoTo exit2
                                    End If

                                Case inYaesu817, inYaesu857, inYaesu897
                                    If stRxBuff1.Length = 2 Then
                                        Try
                                            inStatus = "&h" & stRxBuff1
                                        Catch
                                            GoTo exit2
                                        End Try
                                        ' The low nibble is used directly as the bar value, 0-15.
                                        ' As with inYaesu847, the raw byte's bit 7 is left for the
                                        ' unsquelch test.
                                        prgSMtr.Value = (inStatus And &HF)
                                    Else
                                        GoTo exit2
                                    End If

                                Case inYaesu890
                                    ' The reply length is not checked here. A non-hex first pair
                                    ' is silently ignored, which leaves inStatus at 0 and
                                    ' therefore a bar of 0.
                                    Try
                                        inStatus = "&h" & Mid$(stRxBuff1, 1, 2)
                                    Catch
                                    End Try

                                    ' Select Case takes the first matching range, so a value of 1
                                    ' falls in the first case and gives 0. For example, "64" is
                                    ' 100, which gives 11 and the label "S9+20".
                                    Select Case inStatus
                                        Case 0 To 1
                                            prgSMtr.Value = 0
                                        Case 1 To 14
                                            prgSMtr.Value = 1
                                        Case 15 To 25
                                            prgSMtr.Value = 2
                                        Case 26 To 36
                                            prgSMtr.Value = 3
                                        Case 37 To 43
                                            prgSMtr.Value = 4
                                        Case 44 To 52
                                            prgSMtr.Value = 5
                                        Case 53 To 57
                                            prgSMtr.Value = 6
                                        Case 58 To 64
                                            prgSMtr.Value = 7
                                        Case 65 To 73
                                            prgSMtr.Value = 8
                                        Case 74 To 85
                                            prgSMtr.Value = 9
                                        Case 86 To 99
                                            prgSMtr.Value = 10
                                        Case 100 To 116
                                            prgSMtr.Value = 11
                                        Case 117 To 133
                                            prgSMtr.Value = 12
                                        Case 134 To 149
                                            prgSMtr.Value = 13
                                        Case 150 To 167
                                            prgSMtr.Value = 14
                                        Case Is > 167
                                            prgSMtr.Value = 15
                                    End Select

                                    inStatus = &HFF 'force S-mtr parsing

                                Case inYaesu1000
                                    Try
                                        inStatus = "&h" & Mid$(stRxBuff1, 1, 2)
                                    Catch
                                    End Try
                                    ' This model uses the same scheme with its own bands, for
                                    ' example "96" is 150, which gives 8. Every value from 0 to
                                    ' 255 that two hex digits can hold lands in exactly one band.
                                    Select Case inStatus
                                        Case 0 To 24
                                            prgSMtr.Value = 0
                                        Case 25 To 39
                                            prgSMtr.Value = 1
                                        Case 40 To 59
                                            prgSMtr.Value = 2
                                        Case 60 To 71
                                            prgSMtr.Value = 3
                                        Case 72 To 87
                                            prgSMtr.Value = 4
                                        Case 88 To 107
                                            prgSMtr.Value = 5
                                        Case 108 To 119
                                            prgSMtr.Value = 6
                                        Case 120 To 141
                                            prgSMtr.Value = 7
                                        Case 142 To 153
                                            prgSMtr.Value = 8
                                        Case 154 To 174
                                            prgSMtr.Value = 9
                                        Case 175 To 187
                                            prgSMtr.Value = 10
                                        Case 188 To 201
                                            prgSMtr.Value = 11
                                        Case 202 To 219
                                            prgSMtr.Value = 12
                                        Case 220 To 235
                                            prgSMtr.Value = 13
                                        Case 236 To 254
                                            prgSMtr.Value = 14
                                        Case 255
                                            prgSMtr.Value = 15
                                    End Select
                                    inStatus = &HFF

                                Case Else
                                    GoTo exit2
                            End Select

                        Case inKen, inElecraft
                            ' The two S-meter digits are read as decimal, from characters 5-6 of a
                            ' 7-character reply or 6-7 of an 8-character one, and then halved:
                            ' "15" gives 7 and "30" gives 15. Digits that cannot be parsed count
                            ' as 0 rather than aborting.
                            If (stRxBuff1.Length = 7 Or stRxBuff1.Length = 8) Then
                                Try
                                    If stRxBuff1.Length = 7 Then
                                        inStatus = System.Convert.ToInt32(Mid$(stRxBuff1, 5, 2))
                                    Else '8
                                        inStatus = System.Convert.ToInt32(Mid$(stRxBuff1, 6, 2))
                                    End If
                                Catch
                                    inStatus = 0
                                End Try
                                prgSMtr.Value = inStatus \ 2
                                inStatus = &HFF 'force S-mtr parsing
                            Else
                                GoTo exit2
                            End If

                        Case inIcom
                            'eg 65 41 45 01 62 0b
                            If stRxBuff1.Length <> 9 Then GoTo exit2
                            ' Byte 8 is read as two BCD digits and byte 7 adds its code times 100.
                            ' Bytes &H01 and &H20 give 100 + 20 = 120, which falls in 112-122 and
                            ' gives bar 8. inOpModeIntermediate is reused here as scratch for the
                            ' tens and units.
                            inStatus = Asc(Mid$(stRxBuff1, 8, 1))
                            inOpModeIntermediate = ((inStatus And &HF0) \ 16) * 10 + (inStatus And &HF)
                            inStatus = Asc(Mid$(stRxBuff1, 7, 1)) * 100
                            inStatus = inStatus + inOpModeIntermediate

                            'T336/375/390/397/535/736/775/1275
                            'G11/175/270/217/350/517/615
                            'KA1/AT301/320/330/500/915/2000
                            Select Case inStatus
                                'G111, G175, G217, G270, G517
                                'KA1
                                'R7000 (measured)
                                Case 0 To 23
                                    prgSMtr.Value = 0
                                    'G303, G312
                                    'AT-301, G555, KA1, KX350, IC-T7A, IC-Q7A
                                Case 24 To 31
                                    prgSMtr.Value = 1
                                    'KA1 (meaured)
                                Case 32 To 43
                                    prgSMtr.Value = 2
                                Case 44 To 63
                                    prgSMtr.Value = 3
                                    'G303, G312
                                    'AT301, KA1, KX350, IC-T7A, IC-Q7A
                                Case 64 To 71
                                    prgSMtr.Value = 4
                                    'KA1 (measured)
                                Case 72 To 83
                                    prgSMtr.Value = 5
                                Case 84 To 103
                                    prgSMtr.Value = 6
                                    'G1303
                                    'AT-301, KA1, IC-T7A, IC-Q7A
                                Case 104 To 111
                                    prgSMtr.Value = 7
                                    'KA1 (measured)
                                Case 112 To 122
                                    prgSMtr.Value = 8
                                    'G111, G1250
                                    'AT-301, G555, KA1, KX350, R7000 (measured)
                                Case 123 To 141
                                    prgSMtr.Value = 9
                                    'G311, G517
                                    'AT-301, G555, KA1, KX350, IC-T7A, IC-Q7A
                                Case 142 To 163
                                    prgSMtr.Value = 10
                                    'G111, G1250
                                    'AT-301, G555, KA1, KX350, R7000 (measured)
                                Case 164 To 184
                                    prgSMtr.Value = 11
                                Case 185 To 202
                                    prgSMtr.Value = 12
                                    'G311, G517
                                    'AT-301, G555, KA1, KX350, IC-T7A, IC-Q7A
                                Case 203 To 222
                                    prgSMtr.Value = 13
                                Case 223 To 243
                                    prgSMtr.Value = 14
                                Case Else
                                    'should be 244+
                                    prgSMtr.Value = 15
                            End Select
                            ' As with the other table-mapped cases, the raw status is discarded,
                            ' so the unsquelch test cannot trigger from this S-meter data.
                            inStatus = &HFF 'force S-mtr parsing

                        Case Else
                            GoTo exit2
                    End Select

                    ' Bar values 0-9 print as plain S-units and 10-15 as steps of 10 dB over S9,
                    ' so 12 becomes "S9+30". A value outside 0-15 hides the label and skips the
                    ' scope update, but the scan checks still run.
                    Select Case prgSMtr.Value
                        Case 0 To 9
                            stSMtr = System.Convert.ToString(prgSMtr.Value)
                        Case 10
                            stSMtr = "9+10"
                        Case 11
                            stSMtr = "9+20"
                        Case 12
                            stSMtr = "9+30"
                        Case 13
                            stSMtr = "9+40"
                        Case 14
                            stSMtr = "9+50"
                        Case 15
                            stSMtr = "9+60"
                        Case Else
                            lblSMtr.Visible = False
                            GoTo checkScan
                    End Select
                    ' Readings above S9 get white text on red, and lower readings go back to black
                    ' on linen.
                    If prgSMtr.Value > 9 Then
                        lblSMtr.ForeColor = Color.White
                        lblSMtr.BackColor = Color.Red
                    Else
                        lblSMtr.ForeColor = Color.Black
                        lblSMtr.BackColor = Color.Linen
                    End If
showSMtr:
                    ' The inYaesu100 path joins here with its own number text, so the label keeps
                    ' whatever colours it last had.
                    lblSMtr.Visible = True
                    lblSMtr.Text = "S" & stSMtr

                    'autoscope
                    If inScanning <> 0 And cboScanType.SelectedIndex = inScanScope Then
                        Try
                            Dim inScopeSpan As Integer
                            ' The "z" zoom makes the span four times wider: resolution index 2
                            ' gives a span of 9 with zoom and 3 without.
                            If btnZoom.Text = "z" Then
                                inScopeSpan = (cboSliderRes.SelectedIndex * 4) + 1
                            Else '(4)
                                inScopeSpan = cboSliderRes.SelectedIndex + 1
                            End If
                            ' The loop is inclusive, so it writes inScopeSpan + 1 cells starting
                            ' at inScopeCntr. Cells hold the bar value + 1 (1-16), so 16 is never
                            ' a reading below S9+60.
                            For inL = inScopeCntr To inScopeCntr + inScopeSpan
                                ' With hold "^", each cell keeps the highest value seen, and a
                                ' cell still holding the 16 marker from an earlier pass takes its
                                ' left neighbour's value instead. Without hold, every cell is
                                ' overwritten.
                                If btnScopeHold.Text = "^" Then
                                    If Convert.ToInt32(arScope(inL)) < (prgSMtr.Value + 1) Then
                                        arScope(inL) = prgSMtr.Value + 1
                                    ElseIf Convert.ToInt32(arScope(inL)) = 16 Then
                                        arScope(inL) = arScope(inL - 1)
                                    End If
                                Else
                                    arScope(inL) = prgSMtr.Value + 1
                                End If
                            Next
                            ' After the loop inL is one past the last written cell, so the marker
                            ' lands just to the right of the run. An index outside arScope at
                            ' either end is caught, which ends the update without an error.
                            arScope(inL) = 16
                        Catch
                        End Try
                    End If

' Bar values outside 0-15 also reach this point, so the threshold test still sees the raw bar value.
checkScan:
                    Try 'check for Sm checkmarks for wait-for-scanstop modes
                        If inScanning <> 0 Then

                            'check for scan pause or hold due to S-mtr
                            Try
                                ' The threshold test runs before the unsquelch test, and stop wins
                                ' over pause or hold. Pause applies only while inScanning is -1,
                                ' and hold applies in any scanning state.
                                If prgSMtr.Value >= inSMtrThreshold Then
                                    If mnuSMtrStop.Checked Then
                                        boStopScan = True
                                        Save2DXLog("Scan=Off - S-mtr>=" & inSMtrThreshold, False)
                                        stLog = mnuSMtr.Text
                                    ElseIf (mnuSMtrPause.Checked And inScanning = -1) Or mnuSMtrHold.Checked Then
                                        inScanning = inScanPause
                                        If mnuSMtrPause.Checked Then
                                            Save2DXLog("Scan-Pause=" & inScanning & " S-mtr>=" & inSMtrThreshold, False)
                                        Else
                                            Save2DXLog("Scan-Hold S-mtr>=" & inSMtrThreshold, False)
                                        End If
                                    End If
                                End If
                            Catch
                            End Try

                            ' A clear bit 7 counts as unsquelched. Only the inYaesu100,
                            ' inYaesu847, inYaesu817, inYaesu857 and inYaesu897 paths reach this
                            ' test with a raw status; all the others have set &HFF. If both tests
                            ' ask to stop, stLog ends up holding the unsquelch text.
                            If ((inStatus And &H80) = 0) Then
                                If mnuUnSqStop.Checked Then
                                    boStopScan = True 'unsquelched
                                    Save2DXLog("Scan=Off - Unsq", False)
                                    stLog = mnuUnSq.Text
                                ElseIf (mnuUnSqPause.Checked And inScanning = -1) Or mnuUnSqHold.Checked Then
                                    inScanning = inScanPause
                                    If mnuUnSqPause.Checked Then
                                        Save2DXLog("Scan-Pause=" & inScanning & " Unsq", False)
                                    Else
                                        Save2DXLog("Scan-Hold", False)
                                    End If
                                End If
                            End If
                        End If
                    Catch
                    End Try
exit2:
                    ' Length mismatches and unknown models also arrive here with boStopScan still
                    ' False, so for them only the bar is repainted.
                    If boStopScan Then 'stop scan now
                        ' Setting inScanning to 0 ends scanning, and the button returns to its
                        ' idle look. The note shows which menu item caused the stop.
                        inScanning = 0
                        btnCtrlScan.Text = "Scan"
                        btnCtrlScan.BackColor = Color.LightGreen
                        btnCtrlScan.ForeColor = Color.Black
                        lblNotes.Text = stLog
                    End If
                    prgSMtr.Refresh()
                Catch
                    'error parsing S-meter data
                    Save2DXLog("->Error in S-meter decode routine", False)
                End Try

            Case "SQUELCH"
                ' inUnsquelched is reset first, so a reply that is not 8 characters long counts as
                ' squelched. Only a 7th byte of exactly 1 is treated as open.
                inUnsquelched = 0
                If stRxBuff1.Length = 8 Then
                    inUnsquelched = Asc(Mid$(stRxBuff1, 7, 1))
                End If
                ' Unlike the S-meter path, this branch updates the button and note directly and
                ' writes nothing to the log.
                If inScanning <> 0 And inUnsquelched = 1 Then
                    If mnuUnSqStop.Checked Then
                        'stop on unsquelch
                        inScanning = 0
                        btnCtrlScan.Text = "Scan"
                        btnCtrlScan.BackColor = Color.LightGreen
                        btnCtrlScan.ForeColor = Color.Black
                        lblNotes.Text = mnuUnSq.Text

                    ElseIf (mnuUnSqPause.Checked And inScanning = -1) Or mnuUnSqHold.Checked Then
                        'pause on unsquelch
                        inScanning = inScanPause
                    End If
                End If

            Case "FREQ"
                ' The whole reply is handed over unchanged for frequency decoding.
                FormatRxFreq(stRxBuff1)

            Case "MODEL"
                'decode radio model
                Select Case cboRadio.SelectedIndex
                    Case inKen
                        ' Characters 3-5 are converted with Val, so "006" gives 6 and then
                        ' "140/680". An unlisted code, or text Val reads as 0, keeps the raw three
                        ' characters, so "021" is shown as "TS-021".
                        stRadioModel = Mid$(stRxBuff1, 3, 3)
                        Select Case Val(stRadioModel)
                            Case 1
                                stRadioModel = "711"
                            Case 2
                                stRadioModel = "811"
                            Case 3
                                stRadioModel = "940"
                            Case 6
                                stRadioModel = "140/680"
                            Case 9
                                stRadioModel = "850"
                            Case 10
                                stRadioModel = "450" 'should be "951"
                            Case 11
                                stRadioModel = "690"
                            Case 12
                                stRadioModel = "950"
                            Case 17
                                stRadioModel = "570"
                            Case 19
                                stRadioModel = "2000"
                        End Select
                        lblName.Text = "CTR: TS-" & stRadioModel
                        stDefaultName = lblName.Text

                    Case inIcom
                        ' Only a 7-character reply is used. The 6th byte is matched by its
                        ' character code, so a byte of 94 gives "718". An unlisted address is
                        ' shown in hex, so 110 appears as "Adrs 6E". Other lengths, and the
                        ' selections with no case here, leave the caption unchanged.
                        If (stRxBuff1.Length = 7) Then
                            stRadioModel = Mid$(stRxBuff1, 6, 1)
                            Select Case Asc(stRadioModel)
                                Case 4
                                    stRadioModel = "735"
                                Case 8
                                    stRadioModel = "R7000"
                                Case 16
                                    stRadioModel = "275"
                                Case 18
                                    stRadioModel = "375"
                                Case 20
                                    stRadioModel = "475"
                                Case 22
                                    stRadioModel = "575"
                                Case 24
                                    stRadioModel = "1275"
                                Case 26
                                    stRadioModel = "R71"
                                Case 28
                                    stRadioModel = "751A"
                                Case 30
                                    stRadioModel = "761"
                                Case 32
                                    stRadioModel = "271"
                                Case 34
                                    stRadioModel = "471"
                                Case 36
                                    stRadioModel = "1271"
                                Case 38
                                    stRadioModel = "781"
                                Case 40
                                    stRadioModel = "725"
                                Case 42
                                    stRadioModel = "R9000"
                                Case 44
                                    stRadioModel = "765"
                                Case 46
                                    stRadioModel = "970"
                                Case 48
                                    stRadioModel = "726"
                                Case 50 'pseudo adrs
                                    stRadioModel = "R72"
                                Case 52
                                    stRadioModel = "R7100"
                                Case 56
                                    stRadioModel = "728"
                                Case 58
                                    stRadioModel = "729"
                                Case 60
                                    stRadioModel = "737"
                                Case 62
                                    stRadioModel = "707"
                                Case 64
                                    stRadioModel = "736"
                                Case 66
                                    stRadioModel = "820" '(?)
                                Case 68
                                    stRadioModel = "738"
                                Case 70
                                    stRadioModel = "775"
                                Case 72
                                    stRadioModel = "706"
                                Case 74
                                    stRadioModel = "R8500"
                                Case 76
                                    stRadioModel = "821"
                                Case 78
                                    stRadioModel = "706MkII"
                                Case 80
                                    stRadioModel = "756"
                                Case 82 'pseudo adrs
                                    stRadioModel = "R-10"
                                Case 86
                                    stRadioModel = "746"
                                Case 88
                                    stRadioModel = "706MkIIG"
                                Case 90 'pseudo adrs
                                    stRadioModel = "R75"
                                Case 92
                                    stRadioModel = "756Pro"
                                Case 94
                                    stRadioModel = "718"
                                Case 96
                                    stRadioModel = "910"
                                Case 98
                                    stRadioModel = "78"
                                Case 100
                                    stRadioModel = "756ProII"
                                Case 102
                                    stRadioModel = "746Pro"
                                Case 104
                                    stRadioModel = "703"
                                Case 112
                                    stRadioModel = "7000"
                                Case Else
                                    stRadioModel = "Adrs " & Hex$(Asc(stRadioModel))
                            End Select
                            lblName.Text = "CTR: Icom " & stRadioModel
                            stDefaultName = lblName.Text
                        End If
                End Select

        End Select
        ' Polling is turned off before stRxType is cleared and turned back on afterwards, so the
        ' next reply starts with an empty type unless something sets it again. Every branch
        ' reaches this point except those that jump to exsub.
        DisablePolling()

        stRxType = ""
        EnableTmrPoll()
exsub:
        ' Every exit from the decoder, including a failed inYaesu100 parse, leaves the shared
        ' buffer empty.
        stRxBuff = ""

    End Sub

    ''' <summary>
    ''' Both lists are cleared and refilled from scratch, so repeated calls never stack entries.
    ''' Each handled family gets 35 values in vfoModeA, and any other radio selection leaves both
    ''' lists empty.
    ''' </summary>
    Private Sub SetVFOModeArray()
        vfoModeA.Clear()
        vfoModeB.Clear()
        Select Case cboRadio.SelectedIndex
            Case inKen, inElecraft
                ' Order matters because the lists are filled by position. Inserting or removing a
                ' line shifts every later entry to a new index.
                With vfoModeA
                    .Add(53)
                    .Add(53)
                    .Add(52)
                    .Add(53)
                    .Add(49)
                    .Add(49)
                    .Add(50)
                    .Add(49)
                    .Add(51)
                    ' Counting from 0, the A4 mark sits at index 9 and the A14 mark at index 19.
                    .Add(50) 'A4
                    .Add(50)
                    .Add(50)
                    .Add(50)
                    .Add(50)
                    .Add(50)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52) 'A14
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                    .Add(52)
                End With

            Case inIcom
                ' This table also has 35 entries. Index 20 is the only one from index 15 onward
                ' that differs, holding 6 among a run of 5s.
                With vfoModeA
                    .Add(2)
                    .Add(2)
                    .Add(5)
                    .Add(2)
                    .Add(0)
                    .Add(0)
                    .Add(1)
                    .Add(0)
                    .Add(3)
                    .Add(1)
                    .Add(1)
                    .Add(1)
                    .Add(1)
                    .Add(1)
                    .Add(1)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(6)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                    .Add(5)
                End With

            Case inYaesu
                ' This table also has 35 entries, and every value from index 15 onward is 8.
                With vfoModeA
                    .Add(4)
                    .Add(4)
                    .Add(8)
                    .Add(4)
                    .Add(0)
                    .Add(0)
                    .Add(1)
                    .Add(0)
                    .Add(2)
                    .Add(1)
                    .Add(1)
                    .Add(1)
                    .Add(1)
                    .Add(1)
                    .Add(1)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                    .Add(8)
                End With
        End Select

        Dim inJ As Integer

        ' vfoModeB is filled entry by entry from vfoModeA in the same order, so both start with
        ' identical tables. When no case matched, both are empty and the loop body never runs.
        For inJ = 0 To vfoModeA.Count - 1
            vfoModeB.Add(vfoModeA(inJ))
        Next
    End Sub

End Class
