''' <summary>Jobs 1, 31 and 32: the settings file, options, About and Exit.</summary>
Public Class SettingsTests

    ''' <summary>
    ''' Shown reads, on the UI thread, every option that the restart test changes and joins them
    ''' into one pipe-separated string, so a whole configuration is checked with a single
    ''' Assert.Equal. The order of these fields fixes the order in every expected string. The
    ''' last-but-one field is the final item of cboDXClstrTxData.
    ''' </summary>
    Private Shared Function Shown(ByVal p As ProgramUnderTest) As String
        Dim f = p.Form
        Return p.UI(Function() String.Join("|", f.mnuAutoAnnounce.Checked, f.mnuAnnounceCall.Checked, f.mnuEnableHdwareBtns.Checked,
            f.mnuEnableHdwareBtns.Enabled, f.mnuDecimalEquals.Text, f.mnuDecimalPeriod.Checked, f.cboScanType.Text, f.mnuComPort.Text,
            f.mnuBaud.Text, f.mnuTrackSelected.Checked, f.mnuUnSq.Text, f.mnuGetPrevSpots.Checked, f.mnuDXClstrAddWhiteSpace.Checked,
            f.mnuDDMMYYYY.Checked, f.chkUseCBOMode.Checked, f.mnuSoftwarePTT.Checked, f.chkKeySwap.Checked, f.cboRadio.Text,
            f.cboModel.Text, f.cboSliderRes.Text, f.cboKeyWPM.Text, f.cboKeyMode.Text, f.chkDX20.Checked,
            f.cboDXClstrTxData.Items(f.cboDXClstrTxData.Items.Count - 1), f.cboBTType.Text, f.mnuKeyboard2.Checked))
    End Function

    ''' <summary>The window is closed (which saves the settings) and the program started again on the
    ''' CTR_ini.txt it wrote; each start in demo mode counts one demo session.</summary>
    <Fact>
    Public Sub SettingsChangedInTheMenusAreFoundAfterARestart()
        Dim before As String
        ' The "New Entry" prompt is answered with SH/DX in advance. When mnuDXClstrAddTxData is
        ' clicked below, that text becomes the last cboDXClstrTxData item, which is empty on a
        ' fresh start.
        Using p = ProgramUnderTest.StartNew(Sub(s) s.Answer("New Entry", "SH/DX"))
            ' These are the defaults of a fresh start. Every field that is changed below must
            ' differ from its value here, so the comparison after the restart shows a stored value
            ' rather than a default.
            Assert.Equal("False|False|False|True|Decimal = .|True|Band|Com Properties (COM1)|Baud = 38400|True|On Unsquelch|True|" &
                         "True|False|True|False|False|Yaesu|FT-817|1 kHz|18|Iambic B|False|WX||False", Shown(p))
            p.UI(Sub()
                     p.Form.cboRadio.SelectedIndex = 1
                     p.Form.cboModel.SelectedIndex = 1
                     ' Each item is clicked exactly once. Check items flip from their default.
                     ' Choice items such as mnuDecimalComma, mnuCom3, mnu9600 and mnuUnSqHold show
                     ' up as new text, for example "Decimal = ," and "Baud = 9600".
                     For Each m In {p.Form.mnuAutoAnnounce, p.Form.mnuAnnounceCall, p.Form.mnuEnableHdwareBtns, p.Form.mnuDecimalComma,
                                    p.Form.mnuCom3, p.Form.mnu9600, p.Form.mnuTrackSelected, p.Form.mnuUnSqHold, p.Form.mnuGetPrevSpots,
                                    p.Form.mnuDXClstrAddWhiteSpace, p.Form.mnuDDMMYYYY, p.Form.mnuSoftwarePTT, p.Form.mnuDXClstrAddTxData,
                                    p.Form.mnuKeyboard2}
                         m.PerformClick()
                     Next
                     ' Index 7 is the entry that reads Beacon in the expected string below.
                     p.Form.cboScanType.SelectedIndex = 7
                     p.Form.chkUseCBOMode.Checked = False
                     p.Form.chkKeySwap.Checked = True
                     p.Form.cboSliderRes.SelectedIndex = 1
                     p.Form.cboKeyWPM.SelectedIndex = 3
                     p.Form.cboKeyMode.SelectedIndex = 0
                     p.Form.chkDX20.Checked = True
                     p.Form.cboBTType.SelectedIndex = 1
                 End Sub)
            ' The expected string is captured while the first instance still runs, so the second
            ' run is compared with exactly what was set.
            before = Shown(p)
            Assert.Equal("True|True|True|True|Decimal = ,|False|Beacon|Com Properties (COM3)|Baud = 9600|False|Hold on Unsquelch|" &
                         "False|False|True|False|True|True|Icom|271|100 Hz|47|Iambic A|True|SH/DX|BlueRadios|True", before)
        End Using
        ' Start, unlike StartNew, keeps the settings file that the first run wrote when its window
        ' closed.
        Using p = ProgramUnderTest.Start()
            ' A fresh start reports 5 sessions left, so 4 here means the second start counted one
            ' more.
            Assert.Contains(p.Dialogs, Function(d) d.Contains("You have 4 demo session(s) left."))
            Assert.Equal(before, Shown(p))
        End Using
    End Sub

    <Fact>
    Public Sub DecimalMenusSwitchTheSeparatorAndTheOptionsMenuFollowsTheTab()
        Using p = ProgramUnderTest.StartNew()
            p.UI(Sub() p.Form.mnuDecimalComma.PerformClick())
            ' Comma and Period act as a pair: clicking one unchecks the other and relabels
            ' mnuDecimalEquals.
            Assert.Equal("Decimal = ,|False|True", p.UI(Function() String.Join("|", p.Form.mnuDecimalEquals.Text, p.Form.mnuDecimalPeriod.Checked, p.Form.mnuDecimalComma.Checked)))
            p.UI(Sub() p.Form.mnuDecimalPeriod.PerformClick())
            Assert.Equal("Decimal = .|True|False", p.UI(Function() String.Join("|", p.Form.mnuDecimalEquals.Text, p.Form.mnuDecimalPeriod.Checked, p.Form.mnuDecimalComma.Checked)))
            ' Each tab enables its own options menu only; the Key tab also shows the keyer's on-line box.
            ' Tab 0 is selected at the start, so it comes last, after a change.
            Dim expected = {"      Scan-Options|False", "Log-Options|False", "  List-Options|False", " DX-Options|False", "Key-Options|True"}
            For Each index In {1, 2, 3, 4, 0}
                Dim shown = p.UI(Function()
                                     Dim f = p.Form
                                     f.tabCtrl.SelectedIndex = index
                                     Dim menus = {f.mnuScanOptions, f.mnuLogOptions, f.mnuListOptions, f.mnuDXOptions, f.mnuKeyOptions}
                                     ' Only one menu is expected to be enabled, so the join yields
                                     ' a single text. That text keeps its leading spaces, which
                                     ' the expected strings repeat.
                                     Return String.Join("|", menus.Where(Function(m) m.Enabled).Select(Function(m) m.Text)) & "|" & f.chkKeyOnLine.Visible
                                 End Function)
                ' The expected value is looked up by tab index, not by loop position.
                Assert.Equal(expected(index), shown)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub LayoutFollowsTheScreenTurningBetween240And320Wide()
        Using p = ProgramUnderTest.StartNew()
            p.UI(Sub() p.Form.Size = New Drawing.Size(320, 240))
            ' Each check waits until btnLock reaches its position for the new layout, so the reads
            ' that follow see the finished layout.
            p.WaitFor(Function() p.Form.btnLock.Left = 230, "the 320 layout")
            ' The grid is 2 pixels wider than the form in both orientations: 322 for 320 here and
            ' 242 for 240 below.
            Assert.Equal("235|243|322", p.UI(Function() String.Join("|", p.Form.cboRadio.Left, p.Form.chkOnLine.Left, p.Form.grdList.Width)))
            p.UI(Sub() p.Form.Size = New Drawing.Size(240, 320))
            p.WaitFor(Function() p.Form.btnLock.Left = 10, "the 240 layout")
            Assert.Equal("164|175|242", p.UI(Function() String.Join("|", p.Form.cboRadio.Left, p.Form.chkOnLine.Left, p.Form.grdList.Width)))
        End Using
    End Sub

    <Fact>
    Public Sub AboutThenExitAsksToSaveTheChangedListAndLog()
        Using p = ProgramUnderTest.StartNew(Sub(s) s.Answer("Delete Log Entry", "Yes"))
            p.UI(Sub() p.Form.mnuAbout.PerformClick())
            Assert.Contains(p.Dialogs, Function(d) d.StartsWith("About CTR-Remote: (c) 2005"))
            p.UI(Sub()
                     ' Toggling a list selection and deleting a log entry (the delete prompt was
                     ' answered Yes at the start) marks both the list and the log as modified.
                     p.Form.mnuListToggleSel.PerformClick()
                     p.Form.tabCtrl.SelectedIndex = 1
                     p.Form.mnuLogDelete.PerformClick()
                 End Sub)
            ' Cancel at a save prompt keeps the program running; No lets it exit.
            p.Answer("Save List File", "Cancel", "No")
            p.Answer("Save Log File", "No")
            ' The first Exit uses the queued Cancel at the list prompt, so the window stays open.
            p.UI(Sub() p.Form.mnuCtrlExit.PerformClick())
            Assert.False(p.Form.IsDisposed)
            ' The second Exit uses No at both prompts, and both prompts must have appeared before
            ' the window is disposed.
            p.UI(Sub() p.Form.mnuCtrlExit.PerformClick())
            Assert.Contains(p.Dialogs, Function(d) d.StartsWith("Save List File: Demo List has been modified."))
            Assert.Contains(p.Dialogs, Function(d) d.StartsWith("Save Log File: Demo Log has been modified."))
            Assert.True(p.Form.IsDisposed)
        End Using
    End Sub

    <Fact>
    Public Sub ExitAndClosingAreRefusedWhileOnLine()
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            p.OnLine(radio)
            ' The test waits for the radio's frequency so that the link is fully on-line before
            ' exiting is tried.
            p.WaitFor(Function() p.Form.txtFreq.Text = "  14.250.000", "the radio's frequency")
            p.UI(Sub() p.Form.mnuCtrlExit.PerformClick())
            p.UI(Sub() p.Form.Close())
            ' One refusal is expected for each attempt, which shows that closing the window goes
            ' through the same check as the Exit menu.
            Assert.Equal(2, p.Dialogs.Where(Function(d) d = "Comm On-Line: You must go off-line before you can exit the program.").Count())
            Assert.False(p.Form.IsDisposed)
        End Using
    End Sub

End Class
