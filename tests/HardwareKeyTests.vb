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

End Class
