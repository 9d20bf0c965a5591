''' <summary>Jobs 1 and 2: the start of a new user and the registration gate.</summary>
Public Class StartTests

    <Fact>
    Public Sub CancelledCallPromptRunsDemoAndOpensMainWindow()
        ' No answers are queued, so the call prompt is cancelled and the program falls through to
        ' the demo path.
        Using p = ProgramUnderTest.StartNew()
            Assert.Contains(p.Dialogs, Function(d) d.StartsWith("Call: Enter your Call Sign:"))
            Assert.Contains(p.Dialogs, Function(d) d.StartsWith("Registration Required:") AndAlso d.Contains("5 demo session(s) left"))
            Assert.Equal("CTR - 2.40.04", p.UI(Function() p.Form.Text))
            Dim grid = p.UI(Function() p.Form.grdList)
            ' These cells hold the first built-in list entry's name, frequency and mode. For
            ' example, 5 MHz is shown as 5.000.000, padded to 12 characters.
            Assert.Equal("WWV-5", p.UI(Function() grid.Item(0, 1).ToString()))
            Assert.Equal("   5.000.000", p.UI(Function() grid.Item(0, 2).ToString()))
            Assert.Equal("AM", p.UI(Function() grid.Item(0, 3).ToString()))
            Assert.True(p.UI(Function() p.Form.grdLog.DataSource IsNot Nothing))
            Assert.True(p.UI(Function() p.Form.chkOnLine.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub WrongKeyIsRefusedAndCallPromptComesBack()
        ' The call prompt is answered twice: W1AW on the first pass, then an empty answer when it
        ' returns after the refused key.
        Using p = ProgramUnderTest.StartNew(Sub(s)
                                                s.Answer("Call", "W1AW", "")
                                                s.Answer("Registration", "12345")
                                            End Sub)
            Dim invalid = p.Dialogs.FindIndex(Function(d) d.StartsWith("Invalid Key: Invalid registration key for W1AW"))
            ' The key check must come after at least one earlier dialog. On failure, the message
            ' lists every dialog shown.
            Assert.True(invalid > 0, String.Join(" | ", p.Dialogs))
            ' The dialog right after the refusal must be the call prompt again.
            Assert.StartsWith("Call: Enter your Call Sign:", p.Dialogs(invalid + 1))
            Assert.Contains(p.Dialogs, Function(d) d.StartsWith("Registration Required:"))
        End Using
    End Sub

End Class
