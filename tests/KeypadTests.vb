''' <summary>Jobs 7, 16 and 29 and the keypad parts of 8, 14 and 15: the on-screen keypad pnlKeyPad
''' and the values entered through it, off-line in demo mode.</summary>
Public Class KeypadTests

    ''' <summary>Presses the keypad keys for typed: digits, "-", "+", and the dot key for any
    ''' other character (its caption is ".", "," or ":").</summary>
    Private Shared Sub Keys(ByVal p As ProgramUnderTest, ByVal typed As String)
        ' All presses run in one UI call, so typed reaches the keypad in order with nothing in
        ' between; digits maps each digit character to its button by index.
        p.UI(Sub()
                 Dim f = p.Form
                 Dim digits = {f.btn0, f.btn1, f.btn2, f.btn3, f.btn4, f.btn5, f.btn6, f.btn7, f.btn8, f.btn9}
                 For Each c As Char In typed
                     Select Case c
                         ' AscW gives the character code, and codes 48 to 57 are "0" to "9", so
                         ' for example "7" is 55 - 48 = 7 and clicks btn7.
                         Case "0"c To "9"c : digits(AscW(c) - 48).PerformClick()
                         Case "-"c : f.btnMinus.PerformClick()
                         Case "+"c : f.btnPlus.PerformClick()
                         ' Any other character, such as the ":" of a time or the "." of an
                         ' address, clicks btnDot, so that key must produce whatever separator the
                         ' open entry needs.
                         Case Else : f.btnDot.PerformClick()
                     End Select
                 Next
             End Sub)
    End Sub

    ''' <summary>Opens the keypad as open does, types typed on it and presses OK.</summary>
    Friend Shared Sub Enter(ByVal p As ProgramUnderTest, ByVal open As Action, ByVal typed As String)
        ' open must show the keypad on the UI thread before Keys runs, or the presses go to no
        ' entry.
        p.UI(open)
        Keys(p, typed)
        ' OK finishes the entry, so the value lands wherever open pointed the keypad.
        p.UI(Sub() p.Form.btnOK.PerformClick())
    End Sub

    ''' <summary>
    ''' Reads the keypad's entry box as it stands, before OK or Esc, so tests can see partial edits.
    ''' </summary>
    Private Shared Function Typed(ByVal p As ProgramUnderTest) As String
        Return p.UI(Function() p.Form.txtFreqInput.Text)
    End Function

    ''' <summary>
    ''' Focusing txtFreq alone brings up the keypad titled FREQUENCY; the typed MHz value is then
    ''' formatted and also sets the band.
    ''' </summary>
    <Fact>
    Public Sub FrequencyTypedOnKeypadShowsInTxtFreqScroll()
        Using p = ProgramUnderTest.StartNew()
            p.UI(Sub() p.Form.txtFreq.Focus())
            Assert.True(p.UI(Function() p.Form.pnlKeyPad.Visible))
            Assert.Equal("FREQUENCY", p.UI(Function() p.Form.lblKeyPad.Text))
            Keys(p, "14.2")
            ' While typing, the entry is kept exactly as keyed, unformatted.
            Assert.Equal("14.2", Typed(p))
            p.UI(Sub() p.Form.btnOK.PerformClick())
            Assert.False(p.UI(Function() p.Form.pnlKeyPad.Visible))
            ' After OK, 14.2 MHz is shown in Hz with dot grouping, 14,200,000 becoming
            ' "14.200.000", padded on the left to 12 characters.
            Assert.Equal("  14.200.000", p.UI(Function() p.Form.txtFreqScroll.Text))
            Assert.True(p.UI(Function() p.Form.txtFreqScroll.Visible))
            ' The band combo follows the new frequency: 14.2 MHz falls in "20 m".
            Assert.Equal("20 m", p.UI(Function() p.Form.cboBand.Text))
            ' Above the 12 m band's end the slider still takes the frequency.
            Enter(p, Sub() p.Form.txtFreq.Focus(), "24.999")
            ' 24.999 MHz formats the same way, as "  24.999.000".
            Assert.Equal("  24.999.000", p.UI(Function() p.Form.txtFreqScroll.Text))
        End Using
    End Sub

    ''' <summary>
    ''' Waiting first for the radio's own 14.250.000 makes the later 14.200.000 traceable to the
    ''' keypad entry, not to the first read of the radio.
    ''' </summary>
    <Fact>
    Public Sub FrequencyTypedOnKeypadTunesTheRadioAndShows()
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            p.OnLine(radio)
            p.WaitFor(Function() p.Form.txtFreq.Text = "  14.250.000", "the radio's frequency")
            Enter(p, Sub() p.Form.txtFreq.Focus(), "14.2")
            ' Both ends are checked together: the radio's first frequency at 14200000 Hz and the
            ' form's display of it.
            p.WaitFor(Function() radio.FrequencyHz(0) = 14200000 AndAlso p.Form.txtFreq.Text = "  14.200.000", "14.200.000 tuned and shown")
        End Using
    End Sub

    <Fact>
    Public Sub KeysEditTheEntryEnterConfirmsAndEscDropsIt()
        Using p = ProgramUnderTest.StartNew()
            ' The Scan Speed menu opens the keypad preloaded with the current value, 500.
            p.UI(Sub() p.Form.mnuScanSpeed.PerformClick())
            Assert.Equal("500", Typed(p))
            Keys(p, "1")                                ' the shown value is selected: replaced
            Keys(p, "4.2")
            Assert.Equal("14.2", Typed(p))
            ' Back removes only the last character: "14.2" becomes "14.".
            p.UI(Sub() p.Form.btnBack.PerformClick())
            Assert.Equal("14.", Typed(p))
            ' Clear empties the entry but leaves the keypad open.
            p.UI(Sub() p.Form.btnClr.PerformClick())
            Assert.Equal("", Typed(p))
            Assert.True(p.UI(Function() p.Form.pnlKeyPad.Visible))
            ' Sign keys are taken anywhere while typing; nothing is checked until the entry is
            ' confirmed.
            Keys(p, "-+")
            Assert.Equal("-+", Typed(p))
            p.UI(Sub() p.Form.btnClr.PerformClick())
            Keys(p, "900")
            ' A carriage return, char 13, sent to the entry box's OnKeyPress confirms the value as
            ' OK does.
            p.UI(Sub() ProgramUnderTest.Raise(p.Form.txtFreqInput, "OnKeyPress", New KeyPressEventArgs(ChrW(13))))
            Assert.Equal("Scan Speed=900 mS", p.UI(Function() p.Form.mnuScanSpeed.Text))
            Assert.False(p.UI(Function() p.Form.pnlKeyPad.Visible))

            p.UI(Sub() p.Form.mnuScanSpeed.PerformClick())
            Keys(p, "700")
            ' Esc closes the keypad and empties the entry without applying 700, so the caption
            ' keeps 900.
            p.UI(Sub() p.Form.btnEsc.PerformClick())
            Assert.False(p.UI(Function() p.Form.pnlKeyPad.Visible))
            Assert.Equal("", Typed(p))
            Assert.Equal("Scan Speed=900 mS", p.UI(Function() p.Form.mnuScanSpeed.Text))
        End Using
    End Sub

    ''' <summary>
    ''' Each row gives a menu item, a valid value and the caption it yields, the poll timer interval
    ''' expected afterwards, an out-of-range value, and the title its error dialog starts with.
    ''' </summary>
    <Theory>
    <InlineData("mnuScanSpeed", "800", "Scan Speed=800 mS", 175, "50", "Invalid Scan Speed")>
    <InlineData("mnuScanPause", "2000", "Scan Pause=2000 mS", 175, "32001", "Scan Pause")>
    <InlineData("mnuPollSpeed", "800", "Poll Speed=800 mS", 400, "99", "Invalid Poll Speed")>
    <InlineData("mnuSMtrSet", "7", "S-Mtr>=7", 175, "16", "Invalid S-Meter Threshold")>
    <InlineData("mnuPTTTimeout", "30", "Timeout=30s", 175, "301", "PTT Timeout")>
    Public Sub SettingMenuValueLandsInCaptionAndOutOfRangeGetsMessage(ByVal menu As String, ByVal value As String, ByVal caption As String, ByVal pollInterval As Integer, ByVal bad As String, ByVal title As String)
        Using p = ProgramUnderTest.StartNew()
            ' The menu items are found by name among the form's non-public instance properties, so
            ' a renamed item breaks only this lookup.
            Dim item = CType(p.Form.GetType().GetProperty(menu, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(p.Form), MenuItem)
            ' The dot key alone is no number: it gets the message too.
            For Each entry In {value, bad, "."}
                ' Three entries in turn: the valid one sets the caption; the bad one and "." are
                ' each refused with a dialog.
                Enter(p, Sub() item.PerformClick(), entry)
            Next
            Assert.Equal(caption, p.UI(Function() item.Text))
            ' Only the poll speed row changes the timer; there 800 gives an interval of 400, while
            ' the other rows leave it at 175.
            Assert.Equal(pollInterval, p.UI(Function() p.Form.tmrPoll.Interval))
            ' Exactly two dialogs with the title: one for the out-of-range value and one for ".".
            Assert.Equal(2, p.Dialogs.Where(Function(d) d.StartsWith(title & ":")).Count())
        End Using
    End Sub

    <Fact>
    Public Sub TypedUtcTimeSetsTheClockAndMalformedOnesAreRefused()
        Using p = ProgramUnderTest.StartNew()
            ' One valid time, then hour 25, minute 61, a time without separators and a time with
            ' too few digits.
            For Each entry In {"12:34:56", "25:00:00", "12:61:00", "1234", "12:3"}
                Enter(p, Sub() p.Form.mnuSetTime.PerformClick(), entry)
            Next
            p.UI(Sub() p.Form.mnuSetTime.PerformClick())
            ' The reopened keypad shows the clock, which runs on from 12:34:56, so only "12:34:5"
            ' is fixed.
            Assert.StartsWith("12:34:5", Typed(p))
            ' The refused entries come back in order; the prefix "Time Error: Unable to set the
            ' time to " has 38 characters, so Substring(38) leaves just the value typed.
            Assert.Equal({"25:00:00", "12:61:00", "1234", "12:3"},
                         p.Dialogs.Where(Function(d) d.StartsWith("Time Error: Unable to set the time to ")).Select(Function(d) d.Substring(38)))
        End Using
    End Sub

    <Fact>
    Public Sub ScanRangeEditTakesKeypadFrequencies()
        Using p = ProgramUnderTest.StartNew()
            p.UI(Sub() p.Form.cboScanType.SelectedIndex = 2)    ' Range "  Edit"
            ' Scan start and end take keypad values as frequencies: 7.1 becomes "   7.100.000" and
            ' 7.25 becomes "   7.250.000".
            Enter(p, Sub() p.Form.txtScanStart.Focus(), "7.1")
            Enter(p, Sub() p.Form.txtScanEnd.Focus(), "7.25")
            Assert.Equal("   7.100.000", p.UI(Function() p.Form.txtScanStart.Text))
            Assert.Equal("   7.250.000", p.UI(Function() p.Form.txtScanEnd.Text))
        End Using
    End Sub

    <Fact>
    Public Sub HostAddressAndPortTypedOnKeypadSwitchToHostMode()
        Using p = ProgramUnderTest.StartNew()
            ' The address dots come from the dot key.
            Enter(p, Sub() p.Form.mnuHostAdrs.PerformClick(), "127.0.0.1")
            Enter(p, Sub() p.Form.mnuHostPort.PerformClick(), "7002")
            ' In host mode the COM port and baud items show the host address and port instead.
            Assert.Equal("Host Adrs=127.0.0.1", p.UI(Function() p.Form.mnuComPort.Text))
            Assert.Equal("Host Port=7002", p.UI(Function() p.Form.mnuBaud.Text))
            ' Field reads the form's private boComMode, which the two entries set to True.
            Assert.True(p.Field(Of Boolean)("boComMode"))
        End Using
    End Sub

End Class
