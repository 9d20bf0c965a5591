''' <summary>Jobs 3 to 5: the radio chosen, the serial link on-line and off-line, and what the radio
''' reports shown: frequency, mode, S-meter, identification and the diagnostics trace.</summary>
Public Class RadioLinkTests

    <Fact>
    Public Sub OnLineOnCom1ShowsTheRadioAndOffLineSendsTheClosingFrame()
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            radio.FrequencyHz(0) = 7074000
            ' Diagnostics are switched on before going on-line so that the frames sent while
            ' connecting show up in the lstLog trace read below.
            p.UI(Sub() p.Form.mnuRadioDiagnostics.PerformClick())
            p.OnLine(radio)
            ' No wait is needed here, because OnLine runs the On-line click inside one synchronous
            ' UI call.
            Assert.Equal("On-line: COM1 at 38400 baud", p.UI(Function() p.Form.lblNotes.Text))
            ' txtFreq right-aligns the frequency in 12 characters with dots between digit groups,
            ' so 7074000 Hz reads as "   7.074.000".
            p.WaitFor(Function() p.Form.txtFreq.Text = "   7.074.000" AndAlso p.Form.cboMode.Text = "USB", "the radio's frequency and mode")
            Dim trace = p.UI(Function() p.Form.lstLog.Items.Cast(Of String).ToArray())
            ' Assert.Contains on an array needs one whole item to match, trailing space included.
            Assert.Contains("Tx: 03 03 03 03 03 ", trace)
            Assert.Contains("Rx FREQ: 00 70 74 00 01 ", trace)

            p.UI(Sub() p.Form.chkOnLine.Checked = False)
            ' Waiting for the radio's last log line makes sure the closing frame has arrived
            ' before it is looked for.
            p.WaitFor(Function() radio.Log.Last() = "link closed", "the link closed")
            Assert.Contains(radio.Log, Function(l) l.StartsWith("03 03 03 03 80: CAT off"))
            ' Going off-line re-enables the radio choice and clears the S-meter label.
            Assert.True(p.UI(Function() p.Form.cboRadio.Enabled AndAlso p.Form.lblSMtr.Text = ""))
        End Using
    End Sub

    ''' <summary>Each maker's and Yaesu frame layout's decoding: frequency, mode, S-meter bar and label,
    ''' and the name (a Kenwood ID or an Icom model address read from the radio).</summary>
    <Theory>
    <InlineData("Yaesu", "FT-817", Nothing, 145500000, 8, 15, " 145.500.000|FM|15|S9+60|CTR: Yaesu FT-817")>
    <InlineData("Yaesu", "FT-847", Nothing, 14025000, &H82, &H12, "  14.025.000|CWn|9|S9|CTR: Yaesu FT-847")>
    <InlineData("Yaesu", "FT-757", Nothing, 7200000, 4, 3, "   7.200.000|AM|12|S9+30|CTR: Yaesu FT-757")>
    <InlineData("Yaesu", "FT-100", Nothing, 10125000, 2, 100, "  10.125.000|CW|100|S100|CTR: Yaesu FT-100")>
    <InlineData("Yaesu", "FT-890", Nothing, 3550000, 2, 70, "   3.550.000|CW|8|S8|CTR: Yaesu FT-890")>
    <InlineData("Yaesu", "FT-1000", Nothing, 21080000, 5, 255, "  21.080.000|RTTY|15|S9+60|CTR: Yaesu FT-1000")>
    <InlineData("Icom", "6E", "Other", 145500000, 5, 185, " 145.500.000|FM|12|S9+30|CTR: Icom Adrs 6E")>
    <InlineData("Icom", "04", "735", 7050000, 3, 123, "   7.050.000|CW|9|S9|CTR: Icom 735")>
    <InlineData("Kenwood", "019", Nothing, 29600000, 4, 20, "  29.600.000|FM|10|S9+10|CTR: TS-2000")>
    <InlineData("Elecraft", "017", Nothing, 3550000, 1, 7, "   3.550.000|LSB|3|S3|CTR: Elecraft K2")>
    Public Sub ShowsWhatEachRadioReports(maker As String, model As String, listed As String, hz As Integer, mode As Integer, level As Integer, expected As String)
        Using radio As New Radio(maker, model), p = ProgramUnderTest.StartNew()
            ' Frequency, mode and S-meter are set before the link opens, so the first poll already
            ' reads them.
            radio.FrequencyHz(0) = hz : radio.Mode(0) = mode : radio.SMeter = level
            p.OnLine(radio, listed)
            If listed IsNot Nothing Then Assert.Equal("Icom Adrs=" & model, p.UI(Function() p.Form.mnuIcomAdrs.Text))
            Dim f = p.Form
            Dim shown As Func(Of String) = Function() String.Join("|", f.txtFreq.Text, f.cboMode.Text, f.prgSMtr.Value, f.lblSMtr.Text, f.lblName.Text)
            ' This polls by hand rather than with WaitFor, so that a mismatch fails in
            ' Assert.Equal showing the actual joined string.
            Dim until = Date.UtcNow.AddSeconds(15)
            Do While p.UI(shown) <> expected AndAlso Date.UtcNow < until
                Threading.Thread.Sleep(50)
            Loop
            Assert.Equal(expected, p.UI(shown))
        End Using
    End Sub

    <Fact>
    Public Sub LinkDroppedByTheRadioTakesTheProgramOffLine()
        Using radio As New Radio("Icom", "58"), p = ProgramUnderTest.StartNew()
            p.OnLine(radio, "706MkIIG")
            ' Waiting for the first reading makes sure the link was live before it is dropped.
            p.WaitFor(Function() p.Form.txtFreq.Text = "  14.250.000", "the radio's frequency")
            radio.DropLink()
            ' The message box has no queued answer, so it is cancelled or closed with its last
            ' button.
            p.WaitForDialog("Com Port Off-line: COM1: has been closed for an unknown reason.")
            p.WaitFor(Function() Not p.Form.chkOnLine.Checked AndAlso p.Form.cboRadio.Enabled, "the off-line state")
        End Using
    End Sub

End Class
