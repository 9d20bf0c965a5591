' Keeps the form's band, mode and tuning controls in step with each other and with the connected
' radio. SetBandRange fills cboBand and the parallel lists bandLow, bandSpan, vfoFreqA and
' vfoFreqB with one entry per band index. SelectBand maps a frequency to one of those indices and
' sizes the coarse slider from them, so SetBandRange has to run first. ProcessFreqChange, the step
' scrollbars and the mode handlers send commands to the radio while polling is held off. A
' non-empty cboBand.ValueMember acts as a flag that a change is being made by code, and
' cboMode_SelectedIndexChanged does nothing while it is set.
Option Strict Off
Option Explicit On
#If PocketPC Then
Imports Microsoft.WindowsCE.Forms
Imports OpenNETCF.Win32
#End If
Imports System.Runtime.InteropServices
Imports System.Text 'StringBuilder
Imports System.IO 'used to save settings and memory data files
Imports System.Threading
Imports System.Drawing.Color


Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region "Private Subs"

    ''' <summary>
    ''' Works out the band index for a frequency, updates the coarse slider and the VFO colours, and
    ''' then selects that band in cboBand. The index is used directly against bandSpan and bandLow,
    ''' so it relies on the order SetBandRange builds.
    ''' </summary>
    Private Sub SelectBand(ByVal freq As String)
        Dim inNewBand As Integer
        Dim lgFreq As Long
        Dim stDisp As String
        Dim stVFO As String
        Dim inScroll As Integer

        ' A non-empty ValueMember makes cboMode_SelectedIndexChanged skip sending anything while
        ' this method changes the controls; it is cleared again at the end.
        cboBand.ValueMember = "AUTO"

        ' Keeps the text exactly as the caller passed it, so that it can be compared with
        ' chkBandSpread.Text further down.
        stDisp = freq
        UnformatFreq(freq)
        ' The text has to be plain digits once UnformatFreq has run, or ToInt64 throws; the result
        ' is compared against ranges given in hertz.
        lgFreq = System.Convert.ToInt64(freq)

        'Now check to see which band and select it.
        'Output: inNewBand

        Select Case lgFreq
            ' The first matching Case wins, so the amateur bands above are tested before the wider
            ' GEN ranges below. For example 14,070,000 gives 9 (20m) and not GEN1, while 2,500,000
            ' matches no amateur band and falls through to GEN1 (0). Zero keeps the current band.
            Case 0
                inNewBand = inOldBand
            Case 500000 To 1799990
                inNewBand = 3 'MF
            Case 1800000 To 1999990
                inNewBand = 4 '160m
            Case 3500000 To 3999990
                inNewBand = 5 '80m
            Case 5330500 To 5403500
                inNewBand = 6 '60m
            Case 7000000 To 7299990
                inNewBand = 7 '40m
            Case 10100000 To 10149990
                inNewBand = 8 '30m
            Case 14000000 To 14349990
                inNewBand = 9 '20m
            Case 18068000 To 18167990
                inNewBand = 10 '17m
            Case 21000000 To 21449990
                inNewBand = 11 '15m
            Case 24890000 To 24989990
                inNewBand = 12 '12m
            Case 28000000 To 29699990
                inNewBand = 13 '10m
            Case 50000000 To 53999990
                inNewBand = 14 '6m
            Case 144000000 To 147999990
                inNewBand = 15 '2m
            Case 219000000 To 224999990
                inNewBand = 16 '1.25m
            Case 420000000 To 449999990
                inNewBand = 17 '70cm
            Case 902000000 To 927999990
                inNewBand = 18 '33cm
            Case 1240000000 To 1299999990
                inNewBand = 19 '23cm
            Case 76000000 To 107999990
                inNewBand = 20 'WBFM
            Case 108000000 To 135999990
                inNewBand = 21 'VHF1
            Case 136000000 To 153999990
                inNewBand = 22 'VHF2
            Case 154000000 To 199999990
                inNewBand = 23 'VHF3

            ' Upper bounds end in 990, so a value such as 1,799,995 misses MF and is caught here
            ' as GEN1.
            Case 100000 To 14999990
                inNewBand = 0 'GEN1
            Case 15000000 To 32999990
                inNewBand = 1 'GEN2
            Case 33000000 To 75999990
                inNewBand = 2 'GEN3

            ' These blocks only take what the named bands above did not match: 250,000,000 gives
            ' 24, but 1,250,000,000 has already become 19 (23cm).
            Case 200000000 To 299999990
                inNewBand = 24 '200 to 1200
            Case 300000000 To 399999990
                inNewBand = 25
            Case 400000000 To 499999990
                inNewBand = 26
            Case 500000000 To 599999990
                inNewBand = 27 '500
            Case 600000000 To 699999990
                inNewBand = 28
            Case 700000000 To 799999990
                inNewBand = 29
            Case 800000000 To 899999990
                inNewBand = 30
            Case 900000000 To 999999990
                inNewBand = 31
            Case 1000000000 To 1099999990
                inNewBand = 32
            Case 1100000000 To 1199999990
                inNewBand = 33
            Case 1200000000 To 1299999990
                inNewBand = 34
            ' Out-of-range input, negative values included, leaves the band unchanged.
            Case Else
                inNewBand = inOldBand
        End Select
        ' A band change always forces band spread off, so the slider is rebuilt below for the full
        ' span of the new band.
        If inOldBand <> inNewBand Then
            'Turn off band spread when a band change
            chkBandSpread.Checked = False
        End If

        'Let's turn on/off band spread. If it's on, select the respective band within the band selection list box
        'If off, select band "AUTO" since the band is undefined which will disable band spread.
        'CHk whether we turn Band Spread Scrollbar on

        If UCase(Me.btnLock.Text) = "LOCK" Then
            If Not chkBandSpread.Checked Then

                ' A scrollbar can only be dragged up to Maximum − LargeChange + 1, so adding 9
                ' with LargeChange 10 makes span\res the top reachable value. For 20m at 1000
                ' resolution that gives 349990\1000 + 9 = 358, and the top reachable value is 349.
                hscCoarse.Maximum = (System.Convert.ToInt32(bandSpan.Item(inNewBand)) \ inSliderRes) + 9
                hscCoarse.Minimum = 0
                hscCoarse.SmallChange = 1
                hscCoarse.LargeChange = 10

                'Slider method
                inScroll = System.Convert.ToInt32((lgFreq - System.Convert.ToInt64(bandLow.Item(inNewBand))) \ inSliderRes)

                ' Position is the offset from the band's low edge in slider steps: (14,070,000 −
                ' 14,000,000)\1000 = 70. Value must lie between Minimum and Maximum or the
                ' scrollbar throws, so lgFreq has to lie inside the band that was chosen.
                hscCoarse.Value = inScroll

                stVFO = btnVFO.Text
                ' The active VFO button is LemonChiffon and btnAB shows the other colour; the two
                ' swap for VFO-B. Any other text leaves both colours as they were.
                If stVFO = "VFO-A" Then
                    btnVFO.BackColor = System.Drawing.Color.LemonChiffon
                    btnAB.BackColor = System.Drawing.Color.PaleTurquoise
                ElseIf stVFO = "VFO-B" Then
                    btnVFO.BackColor = System.Drawing.Color.PaleTurquoise
                    btnAB.BackColor = System.Drawing.Color.LemonChiffon
                End If

            Else

                ' In band spread the slider counts hertz over 20 resolution steps, 10 either side
                ' of centre. For 1000 Hz resolution, Maximum is 20000 and the centre is 10000.
                hscCoarse.Maximum = inSliderRes * 20

                ' The slider is centred only when the text passed in is the band-spread checkbox's
                ' own caption.
                If stDisp = chkBandSpread.Text Then
                    hscCoarse.Value = (inSliderRes * 20) \ 2
                End If
                btnVFO.BackColor = System.Drawing.Color.PaleGreen

            End If
        End If
        ' All three frequency boxes take the VFO button colour: LemonChiffon for VFO-A,
        ' PaleTurquoise for VFO-B, PaleGreen while band spread is on.
        txtFreq.BackColor = btnVFO.BackColor
        txtFreqScroll.BackColor = btnVFO.BackColor
        txtFreqInput.BackColor = btnVFO.BackColor

        ' Setting SelectedIndex raises cboBand's SelectedIndexChanged while ValueMember is still
        ' "AUTO". oldBand and inOldBand then record the result for the next call.
        cboBand.SelectedIndex = inNewBand
        oldBand = cboBand.Text
        inOldBand = inNewBand

        ' Clearing the flag lets user mode changes reach the radio again.
        cboBand.ValueMember = System.String.Empty

    End Sub
    ''' <summary>
    ''' Sends a new frequency to the radio when on line. Polling is stopped around the send and
    ''' restarted after it, and the scroll box is placed over txtFreq to show the value.
    ''' </summary>
    Private Sub ProcessFreqChange(ByVal freq As String)

        If chkOnLine.Checked Then

            'Make sure polling is disabled
            tmrTimeout.Enabled = False

            ' DisablePolling is called here only when the poll timer is already off. It is called
            ' again unconditionally before TxFreq.
            If Not tmrPoll.Enabled Then
                DisablePolling()
            End If
            tmrPoll.Enabled = False

            ' The scroll box is laid exactly over txtFreq, so the frequency being sent is what the
            ' user sees.
            With txtFreqScroll
                .Top = txtFreq.Top
                .Left = txtFreq.Left
                .Visible = True
            End With

            'Convert to MHz format
            FormatFreq(freq)

            lblMem.Text = ""
            lblName.Text = stDefaultName

            ' The scan note is kept only when a range scan is the selected scan type.
            If cboScanType.SelectedIndex <> inScanRange Then
                SetScanNote(" ")
            End If

            'Send command to change frequency 
            cboBand.ValueMember = "ProcessFreqChange"

            txtFreqScroll.Text = freq

            ' Polling must be off before TxFreq so that a poll reply is not mixed into the
            ' frequency exchange.
            DisablePolling()

            TxFreq(freq) 'Send freq to the radio

            cboBand.ValueMember = System.String.Empty

            ' Polling restarts only after the frequency has been sent; ResetScope follows with the
            ' new value.
            tmrPoll.Enabled = True

            ResetScope(freq)

        End If

    End Sub
    ''' <summary>
    ''' Puts a frequency at the top of the history list with the current mode, unless an entry
    ''' already holds it, and may announce it first. The list is capped at 20 entries.
    ''' </summary>
    Private Sub ChkCBOHistory(ByVal freq As String)
        Dim inOldIndex As Integer
        Dim stOld(18) As String

        ' The announcement happens only when the frequency differs from the last one passed in and
        ' auto-announce is ticked.
        If freq <> oldFreq And mnuAutoAnnounce.Checked Then
            ChkBandPlan(freq)
            PlayFreqMode()
        End If

        ' oldFreq is updated before the duplicate check, so a repeated frequency is not announced
        ' twice. The check that follows uses InStr, so any entry that contains freq as a substring
        ' counts as a match; the Exit Sub leaves the list order as it was.
        oldFreq = freq

        'Check if the frequency is already in cboHistory
        For inOldIndex = 0 To cboHistory.Items.Count - 1
            'If it is already included, don't add it to cboHistory list. 
            'This allows the original location of the frequency to be kept making it easier to select the same 
            'frequency from the list each time. 

            If InStr(cboHistory.Items.Item(inOldIndex), freq) > 0 Then
                'Found frequency - take no further action
                Exit Sub
            End If
        Next inOldIndex


        'first save the old cboHistory items
        For inOldIndex = 0 To UBound(stOld)
            Try 'use a try statement so that if cboHistory has less than it expects, the 
            ' error is trapped but the program keeps executing
            stOld(inOldIndex) = cboHistory.Items.Item(inOldIndex)
            Catch
                ' Reading past the last item throws, which ends the copy; the slots not filled
                ' stay Nothing.
                Exit For
            End Try
        Next inOldIndex

        ' The new entry goes first and up to 19 old ones are added after it. With 20 existing
        ' items the last one is dropped.
        cboHistory.Items.Clear()

        'Add new freq
        cboHistory.Items.Add(freq & "     " & cboMode.Text)

        'add the old freqs
        For inOldIndex = 0 To UBound(stOld)
            ' VB compares a Nothing string as equal to "", so the loop stops at the first unfilled
            ' slot.
            If stOld(inOldIndex) <> "" Then
                cboHistory.Items.Add(stOld(inOldIndex))
            Else
                Exit For
            End If
        Next inOldIndex


        cboHistory.Visible = True

    End Sub

    ''' <summary>
    ''' Forwards to txtFreq's handler, so focusing the overlaid scroll box behaves like focusing
    ''' txtFreq.
    ''' </summary>
    Private Sub txtFreqScroll_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFreqScroll.GotFocus

        txtFreq_GotFocus(sender, e)

    End Sub
    ''' <summary>
    ''' Each click of a vsc step bar moves Value to −1 or 1 away from 0. −1, the upward arrow of a
    ''' vertical bar, raises the frequency by the step and 1 lowers it; this bar steps by 10.
    ''' </summary>
    Private Sub vsc10_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsc10.ValueChanged

        If chkOnLine.Checked Then
            Select Case vsc10.Value

                Case -1
                    'going down
                    ProcessFreqStep(10)

                Case 1
                    'going up
                    ProcessFreqStep(-10)

            End Select
        End If
        ' Resetting to 0 raises ValueChanged again, but 0 matches neither Case, so no second step
        ' is sent. The reset happens even when off line.
        vsc10.Value = 0

    End Sub
    ''' <summary>
    ''' Same scheme as vsc10, with a step of 100.
    ''' </summary>
    Private Sub vsc100_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsc100.ValueChanged

        If chkOnLine.Checked Then
            Select Case vsc100.Value


                Case -1
                    'going down
                    ProcessFreqStep(100)

                Case 1
                    'going up
                    ProcessFreqStep(-100)

            End Select
        End If
        vsc100.Value = 0


    End Sub
    ''' <summary>
    ''' Same scheme as vsc10, with a step of 1000.
    ''' </summary>
    Private Sub vsc1000_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsc1000.ValueChanged

        'change in freq when scrollbar is moved is the
        'reverse of the value property of the scrollbar

        If chkOnLine.Checked Then
            Select Case vsc1000.Value

                Case -1
                    'going down
                    ProcessFreqStep(1000)

                Case 1
                    'going up
                    ProcessFreqStep(-1000)

            End Select
        End If
        vsc1000.Value = 0


    End Sub
    ''' <summary>
    ''' Same scheme as vsc10, with a step of 10000.
    ''' </summary>
    Private Sub vsc10k_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsc10k.ValueChanged

        'change in freq when scrollbar is moved is the
        'reverse of the value property of the scrollbar

        If chkOnLine.Checked Then
            Select Case vsc10k.Value

                Case -1
                    'going down
                    ProcessFreqStep(10000)

                Case 1
                    'going up
                    ProcessFreqStep(-10000)

            End Select
        End If
        vsc10k.Value = 0

    End Sub
    ''' <summary>
    ''' Same scheme as vsc10, with a step of 100000.
    ''' </summary>
    Private Sub vsc100k_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsc100k.ValueChanged

        'change in freq when scrollbar is moved is the
        'reverse of the value property of the scrollbar

        If chkOnLine.Checked Then
            Select Case vsc100k.Value

                Case -1
                    'going down
                    ProcessFreqStep(100000)

                Case 1
                    'going up
                    ProcessFreqStep(-100000)

            End Select
        End If
        vsc100k.Value = 0

    End Sub
    ''' <summary>
    ''' Same scheme as vsc10, with a step of 1000000.
    ''' </summary>
    Private Sub vsc1m_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vsc1m.ValueChanged

        'change in freq when scrollbar is moved is the
        'reverse of the value property of the scrollbar

        If chkOnLine.Checked Then
            Select Case vsc1m.Value

                Case -1
                    'going down
                    ProcessFreqStep(1000000)
                Case 1
                    'going up
                    ProcessFreqStep(-1000000)

            End Select
        End If
        vsc1m.Value = 0

    End Sub

    ''' <summary>
    ''' Moves through the band list with wrap-around. −1 goes to the next index (from "1200" at 34
    ''' back to "Gen1" at 0) and 1 goes to the previous one (from 0 to the last). Setting
    ''' SelectedIndex raises cboBand's SelectedIndexChanged event.
    ''' </summary>
    Private Sub vscBand_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles vscBand.ValueChanged

        If chkOnLine.Checked Then

            'change in freq when scrollbar is moved is the
            'reverse of the value property of the scrollbar
            Select Case Me.vscBand.Value
                Case -1
                    'going down
                    If cboBand.SelectedIndex < cboBand.Items.Count - 1 Then
                        cboBand.SelectedIndex = cboBand.SelectedIndex + 1
                    Else
                        cboBand.SelectedIndex = 0
                    End If
                Case 1
                    'going up
                    If cboBand.SelectedIndex > 0 Then
                        cboBand.SelectedIndex = cboBand.SelectedIndex - 1
                    Else
                        cboBand.SelectedIndex = cboBand.Items.Count - 1
                    End If
            End Select
        End If
        Me.vscBand.Value = 0

    End Sub
    ''' <summary>
    ''' Turns the chosen list index into the mode byte for the selected radio family and model,
    ''' sends it, retunes to the displayed frequency and restarts polling.
    ''' </summary>
    Private Sub cboMode_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboMode.SelectedIndexChanged
        Dim stFreq As String
        Dim btMode As Byte

        ' Only user changes are acted on: code that sets cboMode first sets cboBand.ValueMember to
        ' something non-empty, which makes this handler do nothing.
        If cboBand.ValueMember = "" And chkOnLine.Checked Then
            Select Case cboRadio.SelectedIndex
                Case inYaesu
                    Select Case cboModel.SelectedIndex
                        Case inYaesu100, inYaesu757, inYaesu890 '0 - 6; 7 modes
                            ' The list index is translated to the byte the radio expects.
                            ' SetCBOMode performs the reverse mapping, and the two tables must be
                            ' kept in step. Any index not listed leaves btMode at 0.
                            btMode = cboMode.SelectedIndex
                        ' Indices 0 to 4 pass through unchanged, and 5, 6 and 7 become 8, 10 and
                        ' 12.
                        Case inYaesu817, inYaesu857, inYaesu897 '0 - 4, 8, 10, 12; 8 modes
                            Select Case cboMode.SelectedIndex
                                Case 0 To 4
                                    btMode = cboMode.SelectedIndex
                                Case 5
                                    btMode = 8
                                Case 6
                                    btMode = 10
                                Case 7
                                    btMode = 12
                            End Select
                        ' The list interleaves two sets of codes, so index 3 gives 130, index 4
                        ' gives 3, and index 9 gives 136.
                        Case inYaesu847 '0 To 2, 130 To 132, 8, 136
                            Select Case cboMode.SelectedIndex
                                Case 0 To 2
                                    btMode = cboMode.SelectedIndex
                                Case 3
                                    btMode = 130
                                Case 4
                                    btMode = 3
                                Case 5
                                    btMode = 131
                                Case 6
                                    btMode = 4
                                Case 7
                                    btMode = 132
                                Case 8
                                    btMode = 8
                                Case 9
                                    btMode = 136
                            End Select
                        ' Code 7 is skipped: indices 7 to 10 give 8 to 11.
                        Case inYaesu1000
                            Select Case cboMode.SelectedIndex
                                Case 0 To 6
                                    btMode = cboMode.SelectedIndex
                                Case 7 To 10
                                    btMode = cboMode.SelectedIndex + 1
                            End Select
                    End Select
                ' Indices 0–2, 7 and 8 give 49–51, 56 and 57; indices 4–6 give 52–54; index 3
                ' gives 55. Any other index leaves btMode at 0.
                Case inKen, inElecraft 'Ken uses a different command to set mode
                    Select Case cboMode.SelectedIndex
                        Case 0 To 2, 7, 8
                            btMode = 49 + cboMode.SelectedIndex
                        Case 4 To 6
                            btMode = 48 + cboMode.SelectedIndex
                        Case 3
                            btMode = 55
                    End Select
                ' For Icom the list index is the mode byte itself.
                Case inIcom 'Icoms operate a bit differently than the 2 above
                    btMode = cboMode.SelectedIndex
            End Select

            ' The scroll box is read first while it is showing, since it holds the most recently
            ' sent frequency.
            If ((txtFreqScroll.Visible = True)) Then
                stFreq = txtFreqScroll.Text
            Else
                stFreq = txtFreq.Text
            End If

            Format(stFreq, "")

            ' SetMode also checks on-line state and skips the broadcast range, so TxFreq can still
            ' run when no mode is sent.
            SetMode(btMode, stFreq)

            'and tune in at that mode
            TxFreq(stFreq)

            ResetScope(stFreq)

            ' Resetting the history timer to its maximum before polling resumes gives the new
            ' frequency and mode the full interval.
            inHistoryTimer = inMaxHistoryTimer
            EnableTmrPoll()

        End If

    End Sub

    ''' <summary>
    ''' Builds and sends the mode command for the selected radio family and updates cboMode to
    ''' match. It does nothing when a call is already in progress or when off line.
    ''' </summary>
    Private Sub SetMode(ByVal mode As Byte, ByVal freq As String)
        Dim stMHz As String
        ' The command templates: Icom takes the mode at byte 5, Kenwood/Elecraft at byte 2, and
        ' Yaesu in the first four bytes, with the fifth byte being the command.
        Dim txIcomDataMode() As Byte = {254, 254, inIcomAdrs, 224, 6, 0, 253}
        Dim utxData() As Byte = {0, 0, 0, 0, 7}
        Dim utxDataKenMode() As Byte = {77, 68, 48, 59}

        ' A Static flag keeps its value between calls, so a nested call made while a mode is being
        ' set returns at once.
        Static inSettingMode As Boolean

        If inSettingMode Then
            Exit Sub
        End If

        inSettingMode = True

        If chkOnLine.Checked Then
            DisablePolling()
            Try
                ' Takes the whole-MHz part before the first dot. With no dot, Mid gets a negative
                ' length and throws, and the exception is swallowed.
                stMHz = Trim(Mid(freq, 1, InStr(freq, ".") - 1))
            Catch ex As Exception
                'ignore
            End Try

            'if freq is in the broadcast band, and we select a mode, don't set it.
            If CSng(stMHz) > 75.9 And CSng(stMHz) < 108 Then
                freq = freq
            Else
                ' The broadcast-range check sends no mode at all, so for 88.5 MHz neither cboMode
                ' nor the radio changes.
                SetCBOMode(mode)

                Select Case cboRadio.SelectedIndex
                    Case inYaesu
                        Select Case cboModel.SelectedIndex
                            'case is 100/757/890 and 1000
                            Case inYaesu100, inYaesu757, inYaesu890, inYaesu1000
                                utxData(0) = mode
                                utxData(1) = mode
                                utxData(2) = mode
                                utxData(3) = mode
                                ' The 100/757/890/1000 group always uses 12 as the command byte.
                                utxData(4) = 12
                                TxMsg(utxData)
                                inExpectedRx = 0

                                'case is 817, 847, 857 and 897
                            Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                                utxData(0) = mode
                                utxData(1) = mode
                                utxData(2) = mode
                                utxData(3) = mode
                                Select Case cboModel.SelectedIndex 'just gets the model
                                    Case inYaesu847 'case is 847
                                        ' Only the 847 picks a command byte from the VFO mode: 0,
                                        ' 1 and 2 give 7, 23 and 39. The 817/857/897 keep the
                                        ' template's 7, as does any other VFO mode index.
                                        Select Case cboVFOMode.SelectedIndex
                                            Case 0
                                                utxData(4) = 7
                                            Case 1
                                                utxData(4) = 23
                                            Case 2
                                                utxData(4) = 39
                                        End Select
                                End Select
                                TxMsg(utxData)
                                inExpectedRx = 0
                        End Select

                    Case inKen, inElecraft
                        ' The mode byte replaces the third byte of the Kenwood/Elecraft template.
                        utxDataKenMode(2) = mode
                        TxMsg(utxDataKenMode)
                        inExpectedRx = 0

                    Case inIcom
                        txIcomDataMode(5) = mode
                        TxMsg(txIcomDataMode)
                        ' Only Icom waits for a reply: 8 bytes are expected, parsed as type
                        ' "FREQ", before Wait4Rx returns.
                        inExpectedRx = 8
                        stRxType = "FREQ"
                        Wait4Rx()
                End Select
            End If
        End If

        inSettingMode = False

    End Sub
    ''' <summary>
    ''' Rebuilds the band list and its four parallel lists. All five get 35 entries in the same
    ''' order, matching the index numbers SelectBand assigns, and any edit must keep them aligned.
    ''' </summary>
    Private Sub SetBandRange()
        Dim cntr As Integer

        'from http://www.arrl.org/FandES/field/regulations/bandplans1.html

        With cboBand.Items
            .Clear()
            .Add("Gen1")
            .Add("Gen2")
            .Add("Gen3")
            .Add("AM")
            .Add("160 m")
            .Add("80 m")
            .Add("60 m")
            .Add("40 m")
            .Add("30 m")
            .Add("20 m")
            .Add("17 m")
            .Add("15 m")
            .Add("12 m")
            .Add("10 m")
            .Add("6 m")
            .Add("2 m")
            .Add("1.2 m")
            .Add("70 cm")
            .Add("33 cm")
            .Add("23 cm")
            .Add("WBFM")
            .Add("VHF1")
            .Add("VHF2")
            .Add("VHF3")
            .Add("200")
            .Add("300")
            .Add("400")
            .Add("500")
            .Add("600")
            .Add("700")
            .Add("800")
            .Add("900")
            .Add("1000")
            .Add("1100")
            .Add("1200")

        End With

        ' bandLow holds each band's lower edge, equal to the lower bound of the matching Case in
        ' SelectBand.
        With bandLow
            .Clear()
            .Add(100000)
            .Add(15000000)
            .Add(33000000)

            .Add(500000)
            .Add(1800000)
            .Add(3500000)
            .Add(5330500)
            .Add(7000000)
            .Add(10100000)
            .Add(14000000)
            .Add(18068000)
            .Add(21000000)
            .Add(24890000)
            .Add(28000000)
            .Add(50000000)
            .Add(144000000)
            .Add(219000000)
            .Add(420000000)
            .Add(902000000)
            .Add(1240000000)

            .Add(76000000)
            .Add(108000000)
            .Add(136000000)
            .Add(154000000)

            .Add(200000000)
            .Add(300000000)
            .Add(400000000)
            .Add(500000000)
            .Add(600000000)
            .Add(700000000)
            .Add(800000000)
            .Add(900000000)
            .Add(1000000000)
            .Add(1100000000)

            .Add(1200000000)
        End With


        ' bandSpan is the upper bound minus the low edge: for 20m, 14,349,990 − 14,000,000 =
        ' 349,990. SelectBand divides it by the slider resolution to size the slider.
        With bandSpan
            .Clear()
            .Add(14899990)
            .Add(17999990)
            .Add(42999990)
            .Add(1299990)

            .Add(199990)
            .Add(499990)
            .Add(72990)
            .Add(299990)
            .Add(49990)
            .Add(349990)
            .Add(99990)
            .Add(449990)
            .Add(99990)
            .Add(1699990)
            .Add(3999990)
            .Add(3999990)
            .Add(5999990)
            .Add(29999990)
            .Add(25999990)
            .Add(59999990)
            .Add(31999990)
            .Add(27999990)

            .Add(17999990)
            .Add(45999990)
            .Add(99999990)
            .Add(99999990)

            .Add(99999990)
            .Add(99999990)
            .Add(99999990)
            .Add(99999990)
            .Add(99999990)
            .Add(99999990)
            .Add(99999990)
            .Add(99999990)
            .Add(99999990)

        End With

        ' vfoFreqA holds one frequency per band index, for example 14,060,000 for 20 m.
        With vfoFreqA
            .Clear()
            .Add(5000000)
            .Add(20000000)
            .Add(45000000)
            .Add(510000)
            .Add(1810000)
            .Add(3510000)
            .Add(5330500)
            .Add(7040000)
            .Add(10110000)
            .Add(14060000)
            .Add(18069000)
            .Add(21010000)
            .Add(24900000)
            .Add(28010000)
            .Add(50010000)
            .Add(144010000)
            .Add(220000000)
            .Add(420010000)
            .Add(903000000)
            .Add(1248000000)

            .Add(76010000)
            .Add(108010000)
            .Add(136010000)
            .Add(154010000)

            .Add(200010000)
            .Add(300010000)
            .Add(400010000)
            .Add(500010000)
            .Add(600010000)
            .Add(700010000)
            .Add(800010000)
            .Add(900010000)
            .Add(1000010000)
            .Add(1100010000)

            .Add(1200010000)
        End With

        ' vfoFreqB starts as an item-by-item copy of vfoFreqA.
        With vfoFreqB
            .Clear()
            For cntr = 0 To vfoFreqA.Count - 1
                .Add(vfoFreqA.Item(cntr))
            Next
        End With

        ' Selects Gen1, which raises cboBand's SelectedIndexChanged event.
        cboBand.SelectedIndex = 0

    End Sub
    ''' <summary>
    ''' Does the reverse of the mapping in cboMode_SelectedIndexChanged, turning a radio mode byte
    ''' into a list index. A byte that is not listed leaves the index at 0. Examples: 131 on the 847
    ''' gives 5, and 57 on Kenwood/Elecraft gives 8.
    ''' </summary>
    Private Sub SetCBOMode(ByVal mode As Byte) 'translates the radio mode to list box mode. internal use only
        Dim inNewMode As Integer

        Select Case cboRadio.SelectedIndex
            Case inYaesu

                Select Case cboModel.SelectedIndex
                    '100/757/890
                    Case inYaesu100, inYaesu757, inYaesu890
                        inNewMode = mode
                        '817/857/897
                    Case inYaesu817, inYaesu857, inYaesu897
                        Select Case mode
                            Case 0 To 4
                                inNewMode = mode
                            Case 8
                                inNewMode = 5
                            Case 10
                                inNewMode = 6
                            Case 12
                                inNewMode = 7
                        End Select
                    Case inYaesu847
                        Select Case mode
                            Case 0, 1, 2
                                inNewMode = mode
                            Case 130
                                inNewMode = 3
                            Case 3
                                inNewMode = 4
                            Case 131
                                inNewMode = 5
                            Case 4
                                inNewMode = 6
                            Case 132
                                inNewMode = 7
                            Case 8
                                inNewMode = 8
                            Case 136
                                inNewMode = 9
                        End Select

                    Case inYaesu1000
                        Select Case mode
                            Case 0 To 6
                                inNewMode = mode
                            ' Code 7 has no list entry, so 8 to 11 give indices 7 to 10.
                            Case 8 To 11
                                inNewMode = mode - 1
                        End Select
                End Select

            Case inKen, inElecraft 'Ken and Elecraft are different
                Select Case mode
                    Case 49 To 51, 56, 57
                        inNewMode = mode - 49
                    Case 52 To 54
                        inNewMode = mode - 48
                    Case 55
                        inNewMode = 3
                End Select

            Case inIcom
                inNewMode = mode
        End Select

        Try
            ' The "SETCBOMODE" flag stops cboMode_SelectedIndexChanged from sending this change
            ' back to the radio.
            cboBand.ValueMember = "SETCBOMODE"
            cboMode.SelectedIndex = inNewMode

            'Determine if receive offset should be displayed
            If cboMode.Text <> "FM" Then
                ' The receive-offset box is handled through TxOffset(True) for every mode except
                ' FM; FM shows txtTxOffset and calls TxOffset(False).
                TxOffset(True)
            Else
                txtTxOffset.Visible = True
                TxOffset(False)
            End If

            ' An index outside cboMode's range throws, and the empty Catch swallows it and skips
            ' the offset handling.
            DelayTime(50)

        Catch
        End Try

        ' The flag is cleared outside the Try, so it is reset whether or not the selection
        ' succeeded.
        cboBand.ValueMember = System.String.Empty

    End Sub

    ''' <summary>
    ''' Sets the slider step size from the list, turns band spread off and recalculates the slider
    ''' for the current frequency. It then clears the scope data.
    ''' </summary>
    Private Sub cboSliderRes_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cboSliderRes.SelectedIndexChanged
        Dim stFreqPlusDecimal As String
        Dim inScopeIndex As Integer

        ' An index not listed keeps the previous resolution.
        Select Case cboSliderRes.SelectedIndex
            Case 0 : inSliderRes = 10
            Case 1 : inSliderRes = 100
            Case 2 : inSliderRes = 1000
            Case 3 : inSliderRes = 2000
            Case 4 : inSliderRes = 5000
            Case 5 : inSliderRes = 6250
            Case 6 : inSliderRes = 8333
            Case 7 : inSliderRes = 9000
            Case 8 : inSliderRes = 10000
            Case 9 : inSliderRes = 12500
            Case 10 : inSliderRes = 15000
            Case 11 : inSliderRes = 20000
            Case 12 : inSliderRes = 25000
            Case 13 : inSliderRes = 30000
            Case 14 : inSliderRes = 50000
            Case 15 : inSliderRes = 100000
            Case 16 : inSliderRes = 200000
            Case 17 : inSliderRes = 500000
            Case 18 : inSliderRes = 1000000
        End Select

        'Reset the bandspread to "off"
        chkBandSpread.Checked = False

        ' Running SelectBand again resizes the slider for the new step. At 100 per step, 20m at
        ' 14,070,000 gets Maximum 3499 + 9 = 3508 and Value 700.
        stFreqPlusDecimal = txtFreq.Text
        If stFreqPlusDecimal.Length > 0 Then
            SelectBand(stFreqPlusDecimal)
        End If

        ' Every scope sample is zeroed and the counter is set to 120.
        For inScopeIndex = 0 To arScope.Count - 1
            arScope.Item(inScopeIndex) = 0
        Next inScopeIndex
        inScopeCntr = 120

    End Sub
#End Region

End Class
