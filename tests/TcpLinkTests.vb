''' <summary>Job 6: the radio reached over the TCP link (Comm > Host Adrs and Host Port, then
''' On-line), polled, tuned and keyed as over the serial link, and the link lost.</summary>
Public Class TcpLinkTests

    ''' <summary>Points Host Adrs and Host Port at the stand-in through the keypad, clicks the menu
    ''' option given, chooses the radio's maker and model (listed: the cboModel entry, if not the
    ''' model), ticks On-line and waits until txtFreq shows the radio's frequency as shown.</summary>
    Private Shared Sub OnLineOverTcp(ByVal p As ProgramUnderTest, ByVal radio As Radio, ByVal shown As String, Optional ByVal [option] As MenuItem = Nothing, Optional ByVal listed As String = Nothing)
        KeypadTests.Enter(p, Sub() p.Form.mnuHostAdrs.PerformClick(), "127.0.0.1")
        KeypadTests.Enter(p, Sub() p.Form.mnuHostPort.PerformClick(), CStr(radio.Port))
        If [option] IsNot Nothing Then Assert.True(p.UI(Function() [option].Enabled))
        p.UI(Sub()
                 [option]?.PerformClick()
                 p.Form.cboRadio.SelectedItem = radio.Maker
                 p.Form.cboModel.SelectedItem = If(listed, radio.Model)
                 p.Form.chkOnLine.Checked = True
             End Sub)
        p.WaitFor(Function() p.Form.txtFreq.Text = shown, "the radio's frequency")
    End Sub

    <Fact>
    Public Sub OnLineOverTcpShowsTheRadioTunesItAndGoesOffLine()
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            radio.FrequencyHz(0) = 7074000
            OnLineOverTcp(p, radio, "   7.074.000")
            Assert.Equal("On-line: 127.0.0.1:" & radio.Port & "|USB", p.UI(Function() p.Form.lblNotes.Text & "|" & p.Form.cboMode.Text))
            KeypadTests.Enter(p, Sub() p.Form.txtFreq.Focus(), "7.1")
            p.WaitFor(Function() radio.FrequencyHz(0) = 7100000, "the frequency set on the radio")
            p.UI(Sub() p.Form.chkOnLine.Checked = False)
            p.WaitFor(Function() radio.Log.Last() = "link closed", "the link closed")
            Assert.Contains(radio.Log, Function(l) l.StartsWith("03 03 03 03 80: CAT off"))
        End Using
    End Sub

    <Fact>
    Public Sub HardwarePttOverTcpSendsAth1AndAth0()
        Using radio As New Radio("Kenwood", "019"), p = ProgramUnderTest.StartNew()
            OnLineOverTcp(p, radio, "  14.250.000", p.Form.mnuHardwarePTT)
            For Each line In {"ATH1: PTT line True", "ATH0: PTT line False"}
                p.UI(Sub() p.Form.btnCtrlPTT.PerformClick())
                p.WaitFor(Function() radio.Log.Contains(Chr(27) & Chr(27) & line), line)
            Next
        End Using
    End Sub

    <Fact>
    Public Sub LinkDroppedByTheRadioTakesTheProgramOffLine()
        Using radio As New Radio("Icom", "58"), p = ProgramUnderTest.StartNew()
            OnLineOverTcp(p, radio, "  14.250.000", p.Form.mnuRadioDiagnostics, "706MkIIG")
            radio.DropLink()
            p.WaitFor(Function() Not p.Form.chkOnLine.Checked AndAlso p.Form.cboRadio.Enabled, "the off-line state")
            Assert.Single(p.UI(Function() p.Form.lstLog.Items.Cast(Of String).ToArray()), Function(l) l = ">> Radio TCP/IP disconnected")
        End Using
    End Sub

End Class
