''' <summary>Job 28: speech. The coredll stand-in appends each clip it plays to the file named by
''' COREDLL_SOUND_LOG.</summary>
Public Class SpeechTests

    ''' <summary>The clips played, by name, while act runs on the UI thread and until at least count
    ''' clips have been played.</summary>
    Private Shared Function Clips(ByVal p As ProgramUnderTest, ByVal act As Action, Optional ByVal count As Integer = 0) As String
        Dim log As String = IO.Path.Combine(ProgramUnderTest.Folder, "sounds.log")
        Dim played As Func(Of String()) = Function() If(IO.File.Exists(log), IO.File.ReadAllLines(log), {})
        IO.File.Delete(log)
        Environment.SetEnvironmentVariable("COREDLL_SOUND_LOG", log)
        Try
            p.UI(act)
            p.WaitFor(Function() played().Length >= count, count & " clips played", 20000)
        Finally
            Environment.SetEnvironmentVariable("COREDLL_SOUND_LOG", Nothing)
        End Try
        Return String.Join(" ", played().Select(Function(l) IO.Path.GetFileNameWithoutExtension(l)))
    End Function

    <Fact>
    Public Sub BeaconCallIsAnnouncedAndPlaySpeaksFrequencyPauseAndMode()
        Using p = ProgramUnderTest.StartNew()
            Dim beacon As String = Nothing
            Dim played = Clips(p, Sub()
                                      p.Form.mnuAnnounceCall.PerformClick()
                                      p.Form.cboScanType.SelectedIndex = 7
                                      p.Form.btnCtrlScan.PerformClick()
                                      beacon = p.Form.lblName.Text.Split(" "c)(0)
                                      p.Form.btnPlayWav.PerformClick()
                                  End Sub)
            Assert.Equal("  28.200.000|CW", p.UI(Function() p.Form.txtFreqScroll.Text & "|" & p.Form.cboMode.Text))
            Assert.Equal(String.Join(" ", beacon.Select(Function(c) CStr(c))) & " 2 8 Point 2 Pause CW", played)
            ' The scan is stopped before closing: its poll timer is not the window's component and
            ' would go on ticking on the shared UI thread after the window is gone.
            p.UI(Sub() p.Form.btnCtrlScan.PerformClick())
        End Using
    End Sub

    <Fact>
    Public Sub SelectedSpotAnnouncesItsCallAndThenTheNewFrequency()
        Dim dxLog As String = IO.Path.Combine(IO.Path.GetTempPath(), "ctr-dx-spots.txt")
        IO.File.WriteAllLines(dxLog, {"DX de K1ABC: 14025.0  JA1XYZ  CQ"})
        Using p = ProgramUnderTest.StartNew(Sub(s) s.Answer("Open", dxLog))
            p.UI(Sub()
                     p.Form.mnuAnnounceCall.PerformClick()
                     p.Form.mnuAutoAnnounce.PerformClick()
                     p.Form.mnuLoadDXLog.PerformClick()
                 End Sub)
            Dim played = Clips(p, Sub() p.Form.lstLog.SelectedIndex = 0)
            Assert.Equal("Pause J A 1 X Y Z Pause 1 4 Point 0 2 5 Pause", played)
        End Using
    End Sub

    ''' <summary>On-line, a new frequency the radio reports is spoken at the next history check.</summary>
    <Fact>
    Public Sub AutoAnnounceSpeaksTheRadiosNewFrequencyAndMode()
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            p.UI(Sub() p.Form.mnuAutoAnnounce.PerformClick())
            p.OnLine(radio)
            p.WaitFor(Function() p.Form.cboHistory.Items.Count = 1, "the first frequency in the history", 20000)
            Dim played = Clips(p, Sub() radio.FrequencyHz(0) = 7074000, 7)
            Assert.Equal("7 Point 0 7 4 Pause USB", played)
        End Using
    End Sub

End Class
