''' <summary>Jobs 15-16: each scan type stepping the stand-in radio, a signal stopping, pausing or
''' holding a scan, the beacon schedule, the band scope, and the scan settings.</summary>
Public Class ScanTests

    ''' <summary>The NCDXF/IARU beacons as the program lists them, in their transmit order.</summary>
    Private Shared ReadOnly Beacons As String() = {"4U1UN U Nations", "VE8AT Canada", "W6WX USA", "KH6WO Hawaii",
        "ZL6B N Zealand", "VK6RBP Australia", "JA2IGY Japan", "RR9O Russia", "VR2B Hong Kong", "4S7B Sri Lanka",
        "ZS6DN S Africa", "5Z4B Kenya", "4X6TU Israel", "OH2B Finland", "CS3B Madeira", "LU4AA Argentina",
        "OA4B Peru", "YV4B Venezuela"}

    ''' <summary>The frequencies (Hz) the radio was told to tune to, from its log line skip on.</summary>
    Private Shared Function Tuned(ByVal radio As Radio, Optional ByVal skip As Integer = 0) As Long()
        Return radio.Log.Skip(skip).Where(Function(l) l.Contains(": frequency ")).Select(Function(l) CLng(Split(Split(l, ": frequency ")(1))(0))).ToArray()
    End Function

    ''' <summary>Waits until the radio has been tuned count times from log line skip on, and hands
    ''' back those frequencies.</summary>
    Private Shared Function Steps(ByVal p As ProgramUnderTest, ByVal radio As Radio, ByVal count As Integer, Optional ByVal skip As Integer = 0) As Long()
        p.WaitFor(Function() Tuned(radio, skip).Length >= count, count & " scan steps", 20000)
        Return Tuned(radio, skip).Take(count).ToArray()
    End Function

    ''' <summary>On the Ctrl tab: scan type picked, then the Scan button.</summary>
    Private Shared Sub Scan(ByVal p As ProgramUnderTest, ByVal type As Integer)
        p.UI(Sub()
                 p.Form.tabCtrl.SelectedIndex = 0
                 p.Form.cboScanType.SelectedIndex = type
                 Assert.True(p.Form.btnCtrlScan.Enabled)
                 p.Form.btnCtrlScan.PerformClick()
             End Sub)
    End Sub

    ''' <summary>On-line to the radio (at its first 14.250 MHz), on the Ctrl tab.</summary>
    Private Shared Sub OnLine(ByVal p As ProgramUnderTest, ByVal radio As Radio, Optional ByVal listed As String = Nothing)
        p.OnLine(radio, listed)
        p.UI(Sub() p.Form.tabCtrl.SelectedIndex = 0)
        p.WaitFor(Function() p.Form.txtFreq.Text = "  14.250.000", "the radio's frequency", 20000)
    End Sub

    <Fact>
    Public Sub BandAndRangeScansStepUpAndWrapAtTheirEnds()
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            OnLine(p, radio)
            KeypadTests.Enter(p, Sub() p.Form.txtFreq.Focus(), "14.347")
            p.WaitFor(Function() p.Form.txtFreq.Text = "  14.347.000", "the typed frequency read back")
            Dim mark As Integer = radio.Log.Length
            Scan(p, 0)
            Assert.Equal({14348000L, 14349000, 14000000, 14001000}, Steps(p, radio, 4, mark))
            Assert.Equal(250, p.UI(Function() p.Form.tmrPoll.Interval))
            KeypadTests.Enter(p, Sub() p.Form.mnuScanSpeed.PerformClick(), "1000")
            Assert.Equal(500, p.UI(Function() p.Form.tmrPoll.Interval))
            p.UI(Sub() p.Form.btnCtrlScan.PerformClick())
            Assert.Equal("Scan", p.UI(Function() p.Form.btnCtrlScan.Text))

            ' Range edit: an end below the start is refused, then 7.100-7.102 MHz is kept.
            p.UI(Sub() p.Form.cboScanType.SelectedIndex = 2)
            Assert.True(p.UI(Function() p.Form.pnlScanRange.Visible))
            KeypadTests.Enter(p, Sub() p.Form.txtScanStart.Focus(), "7.1")
            KeypadTests.Enter(p, Sub() p.Form.txtScanEnd.Focus(), "7.05")
            p.UI(Sub() p.Form.btnScanRangeOK.PerformClick())
            p.WaitForDialog("Start-Stop Error: The Scan End freq must be greater than the Scan Start freq.")
            KeypadTests.Enter(p, Sub() p.Form.txtScanEnd.Focus(), "7.102")
            p.UI(Sub() p.Form.btnScanRangeOK.PerformClick())
            Assert.False(p.UI(Function() p.Form.pnlScanRange.Visible))
            Assert.Equal(1, p.UI(Function() p.Form.cboScanType.SelectedIndex))
            mark = radio.Log.Length
            p.UI(Sub() p.Form.btnCtrlScan.PerformClick())
            Assert.Equal({7101000L, 7102000, 7100000, 7101000}, Steps(p, radio, 4, mark))

            ' In 8.33 kHz steps (the FT-817 tunes in 10 Hz) every third one lands on the 25 kHz channel.
            p.UI(Sub()
                     p.Form.btnCtrlScan.PerformClick()
                     p.Form.cboSliderRes.SelectedItem = "8.33 kHz"
                     p.Form.cboScanType.SelectedIndex = 2
                 End Sub)
            KeypadTests.Enter(p, Sub() p.Form.txtScanStart.Focus(), "118")
            KeypadTests.Enter(p, Sub() p.Form.txtScanEnd.Focus(), "118.03")
            p.UI(Sub() p.Form.btnScanRangeOK.PerformClick())
            mark = radio.Log.Length
            p.UI(Sub() p.Form.btnCtrlScan.PerformClick())
            Assert.Equal({118008330L, 118016660, 118025000, 118000000}, Steps(p, radio, 4, mark))
        End Using
    End Sub

    <Fact>
    Public Sub HistoryListAndPriorityScansStepInTheirOrder()
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            ListTests.AddRow(p, "* 20m net", "  14.200.000", "USB")
            ListTests.AddRow(p, "* Repeater", " 146.520.000", "FM")
            OnLine(p, radio)
            p.WaitFor(Function() CStr(p.Form.cboHistory.Items(0)).StartsWith("  14.250.000"), "the first history entry", 20000)
            For Each typed In {"7.05", "21.2"}
                Dim known As Integer = p.UI(Function() p.Form.cboHistory.Items.Count)
                KeypadTests.Enter(p, Sub() p.Form.txtFreq.Focus(), typed)
                p.WaitFor(Function() p.Form.cboHistory.Items.Count = known + 1, "a history entry for " & typed, 20000)
            Next
            Dim mark As Integer = radio.Log.Length
            Scan(p, 3)
            Assert.Equal({21200000L, 7050000, 14250000, 21200000}, Steps(p, radio, 4, mark))

            ' The list from the row after the current (last) one; then priority rows only.
            mark = radio.Log.Length
            Scan(p, 4)
            Assert.Equal({5000000L, 14200000, 146520000, 5000000}, Steps(p, radio, 4, mark))
            p.WaitFor(Function() p.Form.lblName.Text = "WWV-5" AndAlso p.Form.lblMem.Text = "M#1", "the first row's name")
            p.UI(Sub()
                     p.Form.btnCtrlScan.PerformClick()
                     p.Form.grdList.CurrentRowIndex = 0
                 End Sub)
            mark = radio.Log.Length
            Scan(p, 5)
            Assert.Equal({14200000L, 146520000, 14200000}, Steps(p, radio, 3, mark))
        End Using
    End Sub

    ''' <summary>A band scan with a stop, pause or hold option and a signal on the radio: an S-meter
    ''' level (below, then at the threshold) or an open squelch. Each pause or hold ending saves the
    ''' frequency to the list (save scan activity).</summary>
    <Theory>
    <InlineData("Yaesu", "FT-817", Nothing, "mnuSMtrStop", 5, 6)>
    <InlineData("Yaesu", "FT-817", Nothing, "mnuSMtrPause", 5, 6)>
    <InlineData("Yaesu", "FT-817", Nothing, "mnuUnSqHold", -1, -1)>
    <InlineData("Icom", "58", "706MkIIG", "mnuSMtrHold", 80, 90)>
    <InlineData("Icom", "58", "706MkIIG", "mnuUnSqStop", -1, -1)>
    <InlineData("Icom", "58", "706MkIIG", "mnuUnSqPause", -1, -1)>
    Public Sub SignalStopsPausesOrHoldsTheScan(maker As String, model As String, listed As String, menu As String, below As Integer, at As Integer)
        Using radio As New Radio(maker, model), p = ProgramUnderTest.StartNew()
            Dim item = CType(GetType(Global.CTR.CTR).GetProperty(menu, Reflection.BindingFlags.Instance Or Reflection.BindingFlags.NonPublic).GetValue(p.Form), MenuItem)
            KeypadTests.Enter(p, Sub() p.Form.mnuScanPause.PerformClick(), "2000")
            p.UI(Sub()
                     item.PerformClick()
                     p.Form.mnuSaveScanActivity.PerformClick()
                 End Sub)
            OnLine(p, radio, listed)
            Scan(p, 0)
            Steps(p, radio, 2)
            If below >= 0 Then
                radio.SMeter = below
                Steps(p, radio, Tuned(radio).Length + 3)
                radio.SMeter = at
            Else
                radio.SquelchOpen = True
            End If
            Dim held As String = If(menu.EndsWith("Stop"), "Scan", If(menu.EndsWith("Pause"), "Pause", "Hold"))
            p.WaitFor(Function() p.Form.btnCtrlScan.Text = held, "the scan button reading " & held)
            Dim hz As Long = radio.FrequencyHz(0)
            If held = "Pause" Then                              ' it goes on with the signal still there
                p.WaitFor(Function() radio.FrequencyHz(0) <> hz, "the next step")
            Else
                Threading.Thread.Sleep(3000)                    ' longer than the scan pause
                Assert.Equal(hz, radio.FrequencyHz(0))
                Assert.Equal(held, p.UI(Function() p.Form.btnCtrlScan.Text))
            End If
            radio.SMeter = 0 : radio.SquelchOpen = False
            If held = "Scan" Then
                Assert.Equal(0, p.UI(Function() p.Form.inScanning))
            Else
                p.WaitFor(Function() radio.FrequencyHz(0) <> hz, "the next step")
                Dim saved As String = p.UI(Function() Convert.ToString(p.Form.grdList.Item(1, 2)))
                Assert.Equal(hz, CLng(Replace(saved, ".", "")))
                Assert.StartsWith("Scan - ", p.UI(Function() Convert.ToString(p.Form.grdList.Item(1, 9))))
            End If
        End Using
    End Sub

    ''' <summary>lblName and lblNotes as the beacon schedule has them at time t on band (0 = 20 m).</summary>
    Private Shared Function BeaconLabels(ByVal t As Date, ByVal band As Integer) As String
        Dim power As String() = {"100 w", "100 w", "100 w", "100 w", "100 w", "10 w", "10 w", "1 w", "1 w", ".1 w"}
        Dim slot As Integer = (t.Minute Mod 3) * 6 + t.Second \ 10
        Return Beacons((slot - band + 18) Mod 18) & " " & power(t.Second Mod 10) & "|NCDXF/IARU BEACON " & (t.Minute Mod 3) & ":" & ((t.Second \ 10) * 10).ToString("00")
    End Function

    ''' <summary>The labels shown match the schedule at the time they were read (or just before).</summary>
    Private Shared Sub AssertBeaconShown(ByVal p As ProgramUnderTest, ByVal band As Integer)
        Dim before As Date = Date.UtcNow.AddSeconds(-1)
        Dim shown As String = p.UI(Function() p.Form.lblName.Text & "|" & p.Form.lblNotes.Text)
        Assert.Contains(shown, {BeaconLabels(before, band), BeaconLabels(Date.UtcNow, band)})
    End Sub

    <Fact>
    Public Sub BeaconScanShowsTheScheduleOffLineAndTunesEachBeaconOnLine()
        Using p = ProgramUnderTest.StartNew()
            Scan(p, 7)
            p.WaitFor(Function() p.Form.btnCtrlScan.Text = "BECN" AndAlso p.Form.cboBand.Text = "10 m", "the beacon scan on 10 m")
            For i = 1 To 3
                AssertBeaconShown(p, 4)
                Threading.Thread.Sleep(700)
            Next
            ' Stopped before closing, so that no scan tick's wait takes in the close.
            p.UI(Sub() p.Form.btnCtrlScan.PerformClick())
        End Using
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            OnLine(p, radio)
            Scan(p, 7)
            p.WaitFor(Function() radio.FrequencyHz(0) = 14100000 AndAlso radio.Mode(0) = 2, "the 20 m beacon frequency in CW")
            AssertBeaconShown(p, 0)
            p.UI(Sub() p.Form.cboBand.SelectedIndex = 10)
            p.WaitFor(Function() radio.FrequencyHz(0) = 18110000 AndAlso p.Form.btnCtrlScan.Text = "BECN", "the 17 m beacon frequency")
            AssertBeaconShown(p, 1)
            p.UI(Sub() p.Form.btnCtrlScan.PerformClick())
            Assert.Equal("Scan", p.UI(Function() p.Form.btnCtrlScan.Text))
        End Using
    End Sub

    <Fact>
    Public Sub DXClusterScanTunesTheRadioToANewSpot()
        Using cluster As New DXClusterServer(0), radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            DXClusterTests.ConnectAndLogIn(p, cluster)
            OnLine(p, radio)
            Scan(p, 6)
            Assert.Equal("DX", p.UI(Function() p.Form.btnCtrlScan.Text))
            Using other As New DXClusterTests.OtherUser(cluster, "K3YY")
                other.Post("DX 7025.0 JA1XYZ", p)
            End Using
            p.WaitFor(Function() radio.FrequencyHz(0) = 7025000, "the spot's frequency on the radio", 20000)
            Assert.Equal("DX: JA1XYZ", p.UI(Function() p.Form.lblName.Text))
            ' Another scan type picked ends the DX scan and stays picked.
            p.UI(Sub() p.Form.cboScanType.SelectedIndex = 0)
            Assert.Equal("0|Scan|False", p.UI(Function() p.Form.cboScanType.SelectedIndex & "|" & p.Form.btnCtrlScan.Text & "|" & p.Form.chkDXClstrScan4DX.Checked))
        End Using
    End Sub

    ''' <summary>The scope sweeps up from the centre and draws each S-meter reading (bar + 1) into
    ''' its trace; a click on a column retunes by the columns from the centre (3 a step, 9 zoomed)
    ''' and pauses there, where the cells follow each reading, or with hold keep the peak;
    ''' stopping retunes to the centre.</summary>
    <Fact>
    Public Sub ScopeTracesTheSMeterAndAClickRetunes()
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            KeypadTests.Enter(p, Sub() p.Form.mnuScanPause.PerformClick(), "32000")
            OnLine(p, radio)
            Dim trace = p.Field(Of ArrayList)("arScope")
            Dim drawn As Func(Of Integer, Boolean) = Function(level) p.UI(Function() trace.Cast(Of Object).Any(Function(c) CInt(c) = level + 1))
            p.UI(Sub() p.Form.cboScanType.SelectedIndex = 8)
            Threading.Thread.Sleep(1000)                        ' picking the scope type leaves the radio alone
            Assert.Empty(Tuned(radio))
            Scan(p, 8)
            Assert.Equal("SCOPE", p.UI(Function() p.Form.btnCtrlScan.Text))
            Dim swept As Long() = Steps(p, radio, 3)
            Assert.InRange(swept(0), 14250000L, 14251000L)     ' from the centre up, 1 kHz a step
            Assert.Equal({1000L, 1000}, {swept(1) - swept(0), swept(2) - swept(1)})
            radio.SMeter = 9
            p.WaitFor(Function() drawn(9), "S9 in the trace")
            radio.SMeter = 3
            p.WaitFor(Function() drawn(3), "S3 in the trace")

            For Each c In {New With {.Zoom = False, .Column = 150, .Hz = 14260000L, .Shown = "14.260.000"}, New With {.Zoom = True, .Column = 165, .Hz = 14265000L, .Shown = "14.265.000"}}
                If c.Zoom Then p.UI(Sub() p.Form.btnZoom.PerformClick())
                p.UI(Sub()
                         Cursor.Position = p.Form.picScope.PointToScreen(New Drawing.Point(c.Column, 30))
                         ProgramUnderTest.Raise(p.Form.picScope, "OnClick", EventArgs.Empty)
                     End Sub)
                p.WaitFor(Function() radio.FrequencyHz(0) = c.Hz, "the clicked frequency " & c.Hz)
                Assert.Equal("Scope: " & c.Shown, p.UI(Function() p.Form.lblName.Text))
                If c.Zoom Then Continue For
                p.UI(Sub() p.Form.btnScopeHold.PerformClick())
                For Each level In {9, 3, 3}
                    radio.SMeter = level
                    Threading.Thread.Sleep(1000)
                    Assert.Equal(10, p.UI(Function() CInt(trace(120))))
                Next
                p.UI(Sub() p.Form.btnScopeHold.PerformClick())
                p.WaitFor(Function() CInt(trace(120)) = 4, "S3 at the centre without hold")
            Next
            p.UI(Sub() p.Form.btnCtrlScan.PerformClick())
            p.WaitFor(Function() radio.FrequencyHz(0) = 14265000 AndAlso p.Form.btnCtrlScan.Text = "Scan", "the centre again")
        End Using
    End Sub

End Class
