Imports Microsoft.WindowsCE.Forms

''' <summary>Job 30: hardware keys. A WM_HOTKEY given to the program's message window reaches
''' ButtonPressed with the key's id.</summary>
Public Class HardwareKeyTests

    Private Shared Sub Press(ByVal p As ProgramUnderTest, ByVal key As Integer)
        Dim window = p.Field(Of MessageWindow)("messageWindow")
        p.UI(Sub() MessageWindow.SendMessage(Message.Create(window.Hwnd, &H312, New IntPtr(key), IntPtr.Zero)))
    End Sub

    <Fact>
    Public Sub OffLineOnlyTheEnterKeyActsAndItTogglesTheScan()
        Using p = ProgramUnderTest.StartNew()
            Dim tuning As Func(Of String) = Function() p.UI(Function() p.Form.hscCoarse.Value & "|" & p.Form.cboBand.Text)
            Dim before = tuning()
            For Each key In {37, 39, 38, 40, 193, 194, 195, 196}
                Press(p, key)
            Next
            Assert.Equal(before, tuning())
            Press(p, 13)
            Assert.Contains("Off-line: You must be On-line to scan Band.", p.Dialogs)
            p.UI(Sub() p.Form.cboScanType.SelectedIndex = 7)
            Press(p, 13)
            Assert.Equal("BECN", p.UI(Function() p.Form.btnCtrlScan.Text))
            Press(p, 13)
            Assert.Equal("Scan", p.UI(Function() p.Form.btnCtrlScan.Text))
        End Using
    End Sub

    ''' <summary>On-line to the stand-in radio: each key and the radio's frequency after it, then the
    ''' scan toggled and, with software PTT, the PTT keyed and released.</summary>
    <Fact>
    Public Sub OnLineTheKeysTuneStepTheBandScanAndKeyThePtt()
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            p.UI(Sub() p.Form.mnuEnableHdwareBtns.PerformClick())
            p.OnLine(radio)
            p.WaitFor(Function() p.Form.txtFreq.Text = "  14.250.000", "the radio's frequency")
            For Each keyAndHz In {(37, 14249000L), (39, 14250000L), (38, 14260000L), (40, 14250000L), (195, 14240000L),
                                  (196, 14250000L), (193, 10110000L), (194, 14250000L)}
                Press(p, keyAndHz.Item1)
                p.WaitFor(Function() radio.FrequencyHz(0) = keyAndHz.Item2, "the radio at " & keyAndHz.Item2 & " Hz")
            Next
            ' Near the slider's top, right, up and the fourth key (PTT hidden) stop at its end.
            For Each key In {39, 38, 196}
                p.UI(Sub() p.Form.hscCoarse.Value = p.Form.hscCoarse.Maximum - 1)
                Press(p, key)
                Assert.True(p.UI(Function() p.Form.hscCoarse.Value = p.Form.hscCoarse.Maximum))
            Next
            Press(p, 13)
            Assert.Equal("SCAN", p.UI(Function() p.Form.btnCtrlScan.Text))
            Press(p, 13)
            Assert.Equal("Scan", p.UI(Function() p.Form.btnCtrlScan.Text))
            p.UI(Sub() p.Form.mnuSoftwarePTT.PerformClick())
            Press(p, 196)
            p.WaitFor(Function() radio.Ptt, "PTT keyed")
            Press(p, 37)
            p.WaitFor(Function() Not radio.Ptt, "PTT released")
        End Using
    End Sub

End Class
