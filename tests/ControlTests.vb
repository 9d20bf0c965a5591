''' <summary>Jobs 8 to 14: the Ctrl tab's controls that change the radio, each used on-line with the
''' stand-in radio: what the radio receives, and what the program then shows.</summary>
Public Class ControlTests

    ''' <summary>A frequency as the program shows it: 14250000 is "  14.250.000".</summary>
    Private Shared Function Shown(ByVal hz As Long) As String
        ' Invariant "N0" groups with commas, which are turned into dots and padded to 12
        ' characters; 7040000 gives "7,040,000", then "7.040.000", then "   7.040.000" with three
        ' leading spaces.
        Return hz.ToString("N0", Globalization.CultureInfo.InvariantCulture).Replace(","c, "."c).PadLeft(12)
    End Function

    ''' <summary>Runs test on-line to a stand-in radio of maker and model on hz in mode (the radio's
    ''' own code; -1 keeps its own), once the program shows the radio's frequency and mode. before
    ''' runs off-line first, on the UI thread.</summary>
    Private Shared Sub OnAir(ByVal maker As String, ByVal model As String, ByVal test As Action(Of ProgramUnderTest, Radio, Global.CTR.CTR),
                             Optional ByVal listed As String = Nothing, Optional ByVal hz As Long = 14250000, Optional ByVal mode As Integer = -1,
                             Optional ByVal before As Action(Of Global.CTR.CTR) = Nothing)
        ' The radio and the program are both disposed when the test ends, even when an assertion
        ' fails inside test.
        Using radio As New Radio(maker, model), p = ProgramUnderTest.StartNew()
            ' Slot 0 is set before the program goes on-line, so the program's first read already
            ' finds hz; the wait below depends on this.
            radio.FrequencyHz(0) = hz
            If mode >= 0 Then radio.Mode(0) = mode
            ' before runs ahead of OnLine, so settings made in it are already in place when the
            ' link opens.
            If before IsNot Nothing Then p.UI(Sub() before(p.Form))
            p.OnLine(radio, listed)
            ' Nothing is driven until the first poll has shown hz and some mode, so each test
            ' starts from a known display.
            p.WaitFor(Function() p.Form.txtFreq.Text = Shown(hz) AndAlso p.Form.cboMode.Text <> "", "the radio's frequency and mode shown")
            test(p, radio, p.Form)
        End Using
    End Sub

    ''' <summary>Waits until the radio (or its VFO slot) is on hz and the program shows it.</summary>
    Private Shared Sub WaitTuned(ByVal p As ProgramUnderTest, ByVal radio As Radio, ByVal hz As Long, Optional ByVal slot As Integer = 0)
        ' Both sides must agree: the radio alone could be ahead of the display, and the display
        ' alone could show a value the radio never got.
        p.WaitFor(Function() radio.FrequencyHz(slot) = hz AndAlso p.Form.txtFreq.Text = Shown(hz), "the radio on " & hz & " Hz and shown")
    End Sub

    ''' <summary>Taps the button bar picture at x, y as a finger does.</summary>
    Private Shared Sub Tap(ByVal f As Global.CTR.CTR, ByVal x As Integer, ByVal y As Integer)
        ' The tap is delivered by raising the picture's mouse-up handler with a left-button single
        ' click at x, y.
        ProgramUnderTest.Raise(f.picBtnBar, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, x, y, 0))
    End Sub

#Region "Tuning (job 8)"

    <Fact>
    Public Sub SliderSpinnersBandsBandSpreadAndResolutionTuneTheRadio()
        ' The test starts at 20.000.000 so that six upward steps stay clear of the band edge
        ' checked later.
        OnAir("Yaesu", "FT-817", hz:=20000000, test:=
            Sub(p, radio, f)
                Dim hz As Long = 20000000
                Dim spinners = {f.vsc1m, f.vsc100k, f.vsc10k, f.vsc1000, f.vsc100, f.vsc10}
                ' Spinner i steps by 10^(6-i) Hz, from 1 MHz down to 10 Hz. Together they add
                ' 1.111.110, which takes 20.000.000 to 21.111.110.
                For i = 0 To 5
                    p.UI(Sub() spinners(i).Value = -1)         ' the arrow up
                    hz += CLng(10 ^ (6 - i))
                    WaitTuned(p, radio, hz)
                Next
                ' The value 1 is the down arrow: it takes 10 Hz off, giving 21.111.100.
                p.UI(Sub() f.vsc10.Value = 1)
                WaitTuned(p, radio, 21111100)
                p.WaitFor(Function() f.cboBand.Text = "15 m", "the 15 m band")
                ' Position 300 at 1 kHz steps from 21.000.000 gives 21.300.000.
                p.UI(Sub() f.hscCoarse.Value = 300)            ' 1 kHz steps from 21.000.000
                WaitTuned(p, radio, 21300000)
                p.UI(Sub() f.cboBand.SelectedItem = "40 m")     ' its stored 7.040.000 in LSB
                WaitTuned(p, radio, 7040000)
                Assert.Equal(0, radio.Mode(0))
                ' The value -1 steps to the next band up. From 40 m this is 30 m, whose first
                ' frequency is 10.110.000.
                p.UI(Sub() f.vscBand.Value = -1)
                WaitTuned(p, radio, 10110000)
                Assert.Equal("30 m", p.UI(Function() f.cboBand.Text))
                p.UI(Sub() f.chkBandSpread.Checked = True)
                ' Band spread puts its caption to the current frequency and centres the slider at
                ' 10000, so offsets can go either way.
                Assert.Equal({"  10.110.000", "10000"}, p.UI(Function() {f.chkBandSpread.Text, CStr(f.hscCoarse.Value)}))
                ' At 1 Hz a step, 500 steps above the centre give 10.110.500.
                p.UI(Sub() f.hscCoarse.Value += 500)            ' 1 Hz steps around the centre
                WaitTuned(p, radio, 10110500)
                p.UI(Sub()
                         f.chkBandSpread.Checked = False
                         f.cboSliderRes.SelectedItem = "10 kHz"
                     End Sub)
                ' At 10 kHz steps, 10.110.500 falls on position 1.
                Assert.Equal(1, p.UI(Function() f.hscCoarse.Value))
                ' Position 3 is expected at 10.130.000. That is two 10 kHz steps past 10.110.000,
                ' so the scale implies a base of 10.100.000.
                p.UI(Sub() f.hscCoarse.Value = 3)
                WaitTuned(p, radio, 10130000)
            End Sub)
    End Sub

    ''' <summary>The frequency frame of each maker's branch in TxFreq, sent from the slider.</summary>
    <Theory>
    <InlineData("Yaesu", "FT-1000", Nothing)>
    <InlineData("Icom", "58", "706MkIIG")>
    <InlineData("Icom", "04", "735")>
    <InlineData("Kenwood", "019", Nothing)>
    Public Sub SliderFrequencyReachesEachMakersRadio(ByVal maker As String, ByVal model As String, ByVal listed As String)
        OnAir(maker, model, listed:=listed, test:=
            Sub(p, radio, f)
                ' At the default 1 kHz steps from 14.000.000, position 100 gives 14.100.000.
                p.UI(Sub() f.hscCoarse.Value = 100)
                WaitTuned(p, radio, 14100000)
            End Sub)
    End Sub

#End Region

#Region "Mode, tone, offset, band plan (job 9)"

    ''' <summary>The mode picked reaches the radio, shows at once (SetCBOMode reads back the code
    ''' sent) and after the radio has been read again (polled: what the radio reports).</summary>
    <Theory>
    <InlineData("Yaesu", "FT-817", Nothing, "FM", "mode 8", "FM")>
    <InlineData("Yaesu", "FT-847", Nothing, "CWn", "mode 130", "CWn")>
    <InlineData("Yaesu", "FT-1000", Nothing, "Pktf", "mode 11", "Pkt")>
    <InlineData("Kenwood", "019", Nothing, "CWr", "mode 7", "CWr")>
    <InlineData("Icom", "58", "706MkIIG", "CW", "mode 3", "CW")>
    Public Sub ModePickedReachesTheRadioAndShows(ByVal maker As String, ByVal model As String, ByVal listed As String, ByVal mode As String, ByVal received As String, ByVal polled As String)
        OnAir(maker, model, listed:=listed, test:=
            Sub(p, radio, f)
                ' The item is picked and the text read in one UI call, so the check sees the
                ' display before any poll can rewrite it.
                Assert.Equal(mode, p.UI(Function()
                                            f.cboMode.SelectedItem = mode
                                            Return f.cboMode.Text
                                        End Function))
                ' A space is appended before matching, so "mode 8" needs a whole token: "mode 80"
                ' or "mode 130" would not match it.
                p.WaitFor(Function() radio.Log.Any(Function(l) (l & " ").Contains(": " & received & " ")), received)
                ' from marks the log's length at this point, so only entries made after the mode
                ' was sent are counted.
                Dim from = radio.Log.Length
                ' The entries are counted from the first read request onward. A count above 1
                ' means one read was followed by at least one more log entry, so the answer had
                ' time to arrive.
                Dim reads = Function() radio.Log.Skip(from).SkipWhile(Function(l) Not (l.Contains(": read status") OrElse l.Contains(": read frequency and mode") OrElse l.Contains(": read mode"))).Count()
                p.WaitFor(Function() reads() > 1, "the mode read back")
                ' The polled text can differ from the one picked. For example, "Pktf" comes back
                ' from the radio as "Pkt".
                Assert.Equal(polled, p.UI(Function() f.cboMode.Text))
            End Sub)
    End Sub

    ''' <summary>Tone type then CTCSS tone or DCS code, in FM, as each tone branch of TxTone sends them.</summary>
    <Theory>
    <InlineData("Yaesu", "FT-817", Nothing, 8, "T-Encode", "88.5", "tone", "88.5")>
    <InlineData("Yaesu", "FT-817", Nothing, 8, "DCS", "023", "dcs", "023")>
    <InlineData("Yaesu", "FT-847", Nothing, 8, "T-Encode", "88.5", "tone", "14")>
    <InlineData("Yaesu", "FT-847", Nothing, 8, "DCS", "023", "dcs", "023")>
    <InlineData("Yaesu", "FT-100", Nothing, 6, "T-Encode", "88.5", "tone", "8")>
    <InlineData("Icom", "58", "706MkIIG", 5, "T-Encode", "88.5", "tone", "88.5")>
    <InlineData("Kenwood", "019", Nothing, 4, "Tone", "91.5", "tone", "9")>
    Public Sub ToneOrDcsPickedReachesTheRadio(ByVal maker As String, ByVal model As String, ByVal listed As String, ByVal fm As Integer, ByVal type As String, ByVal tone As String, ByVal toneMode As String, ByVal received As String)
        ' The test works at 145.500.000 with the radio's own FM code from the case, so the tone
        ' controls apply.
        OnAir(maker, model, listed:=listed, hz:=145500000, mode:=fm, test:=
            Sub(p, radio, f)
                ' DCS codes and CTCSS tones are offered in separate lists, and the tone type
                ' decides which one is used.
                Dim list = If(type = "DCS", f.cboDCS, f.cboTone)
                p.UI(Sub() f.cboToneType.SelectedItem = type)
                ' Choosing the tone type must have shown the list it needs before anything is
                ' picked from it.
                Assert.True(p.UI(Function() list.Visible))
                p.UI(Sub() list.SelectedItem = tone)
                p.WaitFor(Function() radio.ToneMode = toneMode AndAlso radio.Tone = received, "tone " & received)
            End Sub)
    End Sub

    ''' <summary>The TX offset typed on the keypad: shift and offset as each offset branch of TxOffset sends them.</summary>
    <Theory>
    <InlineData("Yaesu", "FT-817", Nothing, 8)>
    <InlineData("Yaesu", "FT-1000", Nothing, 4)>
    <InlineData("Icom", "58", "706MkIIG", 5)>
    Public Sub TxOffsetTypedOnKeypadReachesTheRadio(ByVal maker As String, ByVal model As String, ByVal listed As String, ByVal fm As Integer)
        ' The test works at 29.600.000 in FM, where the offset box is expected to appear.
        OnAir(maker, model, listed:=listed, hz:=29600000, mode:=fm, test:=
            Sub(p, radio, f)
                p.WaitFor(Function() f.txtTxOffset.Visible, "the offset box")
                ' The keypad amount is in MHz, so "-0.6" means a 600 kHz shift downward.
                KeypadTests.Enter(p, Sub() f.txtTxOffset.Focus(), "-0.6")
                p.WaitFor(Function() radio.OffsetHz = 600000 AndAlso radio.Shift = "minus", "a 600 kHz minus shift")
                Assert.Equal("-0.6", p.UI(Function() f.txtTxOffset.Text))
                ' With the decimal comma the keypad offers the offset with a comma.
                p.UI(Sub()
                         ' Focus leaves the offset box and comes back so that the keypad opens
                         ' again under the new decimal setting.
                         f.mnuDecimalComma.PerformClick()
                         f.txtFreq.Focus()
                         f.txtTxOffset.Focus()
                     End Sub)
                Assert.Equal("-0,6", p.UI(Function() f.txtFreqInput.Text))
                ' Escape closes the keypad without entering anything, so the offset keeps what it
                ' had.
                p.UI(Sub() f.btnEsc.PerformClick())
            End Sub)
    End Sub

    <Fact>
    Public Sub BandPlanSetsTheModeWhileTheModeBoxIsNotUsed()
        OnAir("Yaesu", "FT-817", test:=
            Sub(p, radio, f)
                ' With the mode box out of use, the band plan alone picks the mode for each new
                ' frequency.
                p.UI(Sub() f.chkUseCBOMode.Checked = False)
                Assert.False(p.UI(Function() f.cboMode.Enabled))
                p.UI(Sub() f.hscCoarse.Value = 50)
                WaitTuned(p, radio, 14050000)
                p.WaitFor(Function() radio.Mode(0) = 2 AndAlso f.cboMode.Text = "CW", "the band plan's CW")
                p.UI(Sub() f.chkUseCBOMode.Checked = True)
                Assert.True(p.UI(Function() f.cboMode.Enabled))
            End Sub)
    End Sub

#End Region

#Region "VFOs (job 10)"

    <Fact>
    Public Sub VfoButtonRecallsEachVfoAndAEqualsBCopies()
        OnAir("Yaesu", "FT-817", test:=
            Sub(p, radio, f)
                ' The first press goes to VFO-B, whose first stored band is 5.000.000 in AM.
                p.UI(Sub() f.btnVFO.PerformClick())
                WaitTuned(p, radio, 5000000)                    ' VFO-B's first band, in AM
                Assert.Equal({"VFO-B", "A=B", "AM"}, p.UI(Function() {f.btnVFO.Text, f.btnAB.Text, f.cboMode.Text}))
                p.UI(Sub() f.btnVFO.PerformClick())
                WaitTuned(p, radio, 14250000)
                Assert.Equal({"VFO-A", "B=A", "USB"}, p.UI(Function() {f.btnVFO.Text, f.btnAB.Text, f.cboMode.Text}))
                p.UI(Sub() f.btnVFO.PerformClick())
                WaitTuned(p, radio, 5000000)
                ' On VFO-B the A=B button copies B into A. Switching back to A therefore stays on
                ' 5.000.000.
                p.UI(Sub()
                         f.btnAB.PerformClick()
                         f.btnVFO.PerformClick()
                     End Sub)
                p.WaitFor(Function() f.btnVFO.Text = "VFO-A")
                WaitTuned(p, radio, 5000000)
            End Sub)
    End Sub

    <Fact>
    Public Sub Ft847SatelliteModeReadsAndTunesTheChosenVfo()
        OnAir("Yaesu", "FT-847", test:=
            Sub(p, radio, f)
                ' VFO slot 1 is filled before satellite mode is switched on, so reading it has
                ' something to show.
                radio.FrequencyHz(1) = 145900000 : radio.Mode(1) = 8
                Assert.True(p.UI(Function() f.chkVFOMode.Visible AndAlso Not f.cboVFOMode.Enabled))
                p.UI(Sub() f.chkVFOMode.Checked = True)
                p.WaitFor(Function() radio.Vfo = "SAT" AndAlso f.cboVFOMode.Enabled, "satellite mode")
                ' "S-Rx" makes the program read and tune slot 1 instead of slot 0.
                p.UI(Sub() f.cboVFOMode.SelectedItem = "S-Rx")
                WaitTuned(p, radio, 145900000, 1)
                ' Ten steps at 1 kHz move slot 1 from 145.900.000 to 145.910.000.
                p.UI(Sub() f.hscCoarse.Value += 10)
                WaitTuned(p, radio, 145910000, 1)
                ' Tuning in satellite mode must leave the main VFO in slot 0 untouched.
                Assert.Equal(14250000, radio.FrequencyHz(0))
                p.UI(Sub() f.chkVFOMode.Checked = False)
                p.WaitFor(Function() radio.Vfo = "A" AndAlso Not f.cboVFOMode.Enabled AndAlso f.cboVFOMode.Text = "Main", "main VFO mode")
                WaitTuned(p, radio, 14250000)
            End Sub)
    End Sub

#End Region

#Region "History, lock, button bar (jobs 11-13)"

    <Fact>
    Public Sub HistoryKeepsRecentFrequenciesWithoutRepeatsRetunesAndClears()
        OnAir("Yaesu", "FT-817", test:=
            Sub(p, radio, f)
                ' The history items are joined with "|" so the whole list can be compared at once.
                Dim items = Function() String.Join("|", f.cboHistory.Items.Cast(Of String))
                ' Tuning to 100, then 200, then 100 again checks that a frequency already in the
                ' list is not added twice.
                For Each slider In {100, 200, 100}
                    p.UI(Sub() f.hscCoarse.Value = slider)
                    WaitTuned(p, radio, 14000000 + slider * 1000)
                    ' The history is fed by a timer that copies the frequency into the private
                    ' field oldFreq. Each tuning waits for it, with a longer limit than usual.
                    p.WaitFor(Function() p.Field(Of String)("oldFreq") = Shown(14000000 + slider * 1000), "the history timer", 15000)
                Next
                ' Each entry is the 12-character frequency, five spaces, then the mode.
                Assert.Equal("  14.200.000     USB|  14.100.000     USB", p.UI(items))
                ' Item 0 is 14.200.000, so picking it tunes the radio away from 14.100.000.
                p.UI(Sub() f.cboHistory.SelectedIndex = 0)
                WaitTuned(p, radio, 14200000)
                p.UI(Sub() f.mnuClearHistory.PerformClick())
                ' Clearing empties the list and also hides it.
                Assert.Equal({"", "False"}, p.UI(Function() {items(), CStr(f.cboHistory.Visible)}))
            End Sub)
    End Sub

    <Fact>
    Public Sub LockDisablesTheControlsAndUnlockEnablesThem()
        OnAir("Yaesu", "FT-817", test:=
            Sub(p, radio, f)
                Dim controls As Control() = {f.hscCoarse, f.vsc1m, f.vsc10, f.cboBand, f.vscBand, f.cboMode, f.btnVFO, f.btnAB, f.txtFreq, f.cboHistory, f.chkOnLine, f.btnCtrlPTT}
                ' The first press locks and the second unlocks. The caption then names the next
                ' action, and every listed control follows the lock state.
                For Each locked In {True, False}
                    p.UI(Sub() f.btnLock.PerformClick())
                    Assert.Equal(If(locked, "Unlock", "Lock"), p.UI(Function() f.btnLock.Text))
                    Assert.All(p.UI(Function() controls.Select(Function(c) c.Enabled).ToArray()), Sub(enabled) Assert.Equal(Not locked, enabled))
                Next
            End Sub)
    End Sub

    <Fact>
    Public Sub ButtonBarTapsRecallSlotsAndTheKeypadStoresOne()
        OnAir("Yaesu", "FT-817", test:=
            Sub(p, radio, f)
                p.UI(Sub() f.btnBtnBar.PerformClick())
                Assert.True(p.UI(Function() f.picBtnBar.Visible AndAlso f.btnBtnBar.Text = "BTN"))
                p.UI(Sub() Tap(f, 55, 15))                     ' slot 2 of VFO-A: 5.000.000 AM
                WaitTuned(p, radio, 5000000)
                p.WaitFor(Function() radio.Mode(0) = 4 AndAlso f.cboMode.Text = "AM", "AM")
                ' A tap near the top of slot 3 opens the keypad to set that slot. The entered 7.1
                ' MHz is tuned and stored at once.
                KeypadTests.Enter(p, Sub() Tap(f, 76, 5), "7.1")  ' slot 3's set corner: tune and store
                Assert.Equal("SET VFO-A BUTTON 3", p.UI(Function() f.lblKeyPad.Text))
                WaitTuned(p, radio, 7100000)
                p.UI(Sub() Tap(f, 55, 15))
                WaitTuned(p, radio, 5000000)
                ' A tap at 92, 15 recalls slot 3, which proves that 7.100.000 was stored there.
                p.UI(Sub() Tap(f, 92, 15))
                WaitTuned(p, radio, 7100000)
                p.UI(Sub() f.btnBtnBar.PerformClick())
                ' Pressing the button again hides the bar, and its caption goes back to "Btn".
                Assert.False(p.UI(Function() f.picBtnBar.Visible OrElse f.btnBtnBar.Text <> "Btn"))
            End Sub)
    End Sub

#End Region

#Region "PTT (job 14)"

    <Theory>
    <InlineData("Yaesu", "FT-817", Nothing)>
    <InlineData("Yaesu", "FT-100", Nothing)>
    <InlineData("Kenwood", "019", Nothing)>
    <InlineData("Icom", "58", "706MkIIG")>
    Public Sub SoftwarePttKeysAndUnkeysEachRadio(ByVal maker As String, ByVal model As String, ByVal listed As String)
        ' Software PTT is chosen off-line before the link opens, so keying goes to the radio as a
        ' command.
        OnAir(maker, model, listed:=listed, before:=Sub(f) f.mnuSoftwarePTT.PerformClick(), test:=
            Sub(p, radio, f)
                p.UI(Sub() f.btnCtrlPTT.PerformClick())
                p.WaitFor(Function() radio.Ptt AndAlso f.btnCtrlPTT.Text.StartsWith("PTT | "), "keyed")
                p.UI(Sub() f.btnCtrlPTT.PerformClick())
                p.WaitFor(Function() Not radio.Ptt AndAlso f.btnCtrlPTT.Text = "PTT", "unkeyed")
            End Sub)
    End Sub

    ''' <summary>Hardware PTT on the serial link keys the RTS line; with a 10 s time-out the
    ''' program unkeys by itself.</summary>
    <Fact>
    Public Sub HardwarePttRaisesRtsAndTheTimeOutUnkeys()
        OnAir("Yaesu", "FT-817", test:=
            Sub(p, radio, f)
                ' The program goes off-line first, because the hardware PTT menu is enabled only
                ' then, as the next line checks.
                p.UI(Sub() f.chkOnLine.Checked = False)
                Assert.True(p.UI(Function() f.mnuHardwarePTT.Enabled))
                p.UI(Sub() f.mnuHardwarePTT.PerformClick())
                KeypadTests.Enter(p, Sub() f.mnuPTTTimeout.PerformClick(), "10")
                p.UI(Sub() f.chkOnLine.Checked = True)
                p.UI(Sub() f.btnCtrlPTT.PerformClick())
                ' The 10 s time-out shows in the caption as soon as PTT is keyed.
                Assert.Equal("PTT | 10s", p.UI(Function() f.btnCtrlPTT.Text))
                Assert.True(p.UI(Function() f.SerialPort.RTS))
                Dim keyed = Date.UtcNow
                ' The wait allows well over the 10 s time-out. The bounds below are kept wide for
                ' slow polling.
                p.WaitFor(Function() f.btnCtrlPTT.Text = "PTT" AndAlso Not f.SerialPort.RTS, "the time-out", 25000)
                Assert.InRange((Date.UtcNow - keyed).TotalSeconds, 3, 20)
                Assert.False(radio.Ptt)
            End Sub)
    End Sub

#End Region

End Class
