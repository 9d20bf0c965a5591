Imports System.Drawing
Imports System.IO

''' <summary>Jobs 25-27: the WinKey keyer on the Key tab and the Bluetooth adapter setup, against
''' the stand-in keyer (stubs/Keyer) on COM1.</summary>
Public Class KeyerTests

    ''' <summary>
    ''' The variable points COM1 at the keyer's TCP port and is set before the program starts, so
    ''' its COM1 goes to the keyer.
    ''' </summary>
    Private Shared Function StartWithKeyer(ByVal keyer As Stubs.Keyer) As ProgramUnderTest
        Environment.SetEnvironmentVariable("SERIALNET_COM1", "127.0.0.1:" & keyer.Port)
        Return ProgramUnderTest.StartNew()
    End Function

    Private Shared Sub GoOnLine(ByVal p As ProgramUnderTest, ByVal keyer As Stubs.Keyer)
        p.UI(Sub()
                 ' Tab 4 is the Key tab; the on-line check box is tapped through OnClick, and
                 ' going on-line is complete only once the keyer prints "host open".
                 p.Form.tabCtrl.SelectedIndex = 4
                 Click(p.Form.chkKeyOnLine)
             End Sub)
        WaitFor(keyer, "host open")
    End Sub

    Private Shared Sub WaitFor(ByVal keyer As Stubs.Keyer, ByVal line As String)
        ' Polls the keyer's log every 50 ms for up to 20 s, and on timeout reports everything the
        ' keyer printed.
        Dim until As Date = Date.UtcNow.AddSeconds(20)
        Do Until keyer.Printed(line)
            If Date.UtcNow > until Then Throw New TimeoutException("keyer did not print """ & line & """: " & String.Join(" | ", keyer.Log))
            Threading.Thread.Sleep(50)
        Loop
    End Sub

    ''' <summary>A tap on a check box.</summary>
    Private Shared Sub Click(ByVal c As Control)
        ' Goes through the control's OnClick, so the program's Click handlers run as they would
        ' for a tap.
        ProgramUnderTest.Raise(c, "OnClick", EventArgs.Empty)
    End Sub

    <Fact>
    Public Sub GoingOnLineSendsTheKeyerSettings()
        Using keyer As New Stubs.Keyer, p = StartWithKeyer(keyer)
            p.UI(Sub()
                     p.Form.mnuKeySettings.PerformClick()
                     p.Form.cboKeyMode.SelectedIndex = 0
                     Click(p.Form.chkKeySwap)
                     p.Form.cboKeyOutput.SelectedIndex = 1
                     p.Form.cboKeySideTone.SelectedIndex = 3
                     p.Form.cboKeyWPM.Text = "25"
                     ' The settings are only stored here; the keyer gets none of them until the
                     ' program goes on-line.
                     p.Form.btnKeyOptionsOK.PerformClick()
                 End Sub)
            GoOnLine(p, keyer)
            ' The 8 lines from the first "host close" fix both which settings are sent between
            ' closing and reopening host mode and the order they are sent in.
            Dim config = keyer.Log.SkipWhile(Function(l) l <> "host close").Take(8).ToArray()
            Assert.Equal({"host close", "mode &H5C", "pin config &H6", "sidetone 1000 Hz", "speed 25 WPM",
                          "Farnsworth 25 WPM", "speed pot 5 to 50 WPM", "host open"}, config)
            Assert.True(p.UI(Function() p.Form.picKeyboard.Visible AndAlso p.Form.chkKeyOnLine.BackColor = Color.Red))
            ' A setting changed on-line goes straight to the keyer.
            p.UI(Sub() Click(p.Form.chkKeyAutoSpace))
            ' Once on-line, the changed option reaches the keyer at once as a new mode value.
            WaitFor(keyer, "mode &H5E")
        End Using
    End Sub

    <Fact>
    Public Sub TypedTappedAndStoredTextIsKeyedAndEchoed()
        Dim file As String = Path.Combine(ProgramUnderTest.Folder, "keyer_text.txt")
        ' The outer spaces in the file are not keyed: the echo below ends in "73 GL".
        IO.File.WriteAllText(file, " 73 GL ")
        Using keyer As New Stubs.Keyer, p = StartWithKeyer(keyer)
            GoOnLine(p, keyer)
            ' The first M1 click, with edit on, takes this message and stores it; the second, with
            ' edit off, keys it, uppercased as "TU EE" in the echo.
            p.Answer("Message #1", "tu ee")
            p.Answer("Open", file)
            p.UI(Sub()
                     Dim box As TextBox = p.Form.txtKeyTx
                     box.Text &= "c"
                     ' The caret is placed at the end so the key-up handler sees the new "c" as
                     ' the last typed character.
                     box.SelectionStart = box.TextLength
                     ProgramUnderTest.Raise(box, "OnKeyUp", New KeyEventArgs(Keys.C))
                     ProgramUnderTest.Raise(p.Form.picKeyboard, "OnMouseUp", New MouseEventArgs(MouseButtons.Left, 1, 150, 40, 0))
                     Click(p.Form.chkKeyEdit)
                     p.Form.btnKeyM1.PerformClick()
                     Click(p.Form.chkKeyEdit)
                     p.Form.btnKeyM1.PerformClick()
                     p.Form.mnuKeyTxFile.PerformClick()
                 End Sub)
            ' The echo expects, in order, the typed C, the K of the keyboard tap, the stored
            ' message and the file's text.
            p.WaitFor(Function() p.Form.txtKeyTx.Text = "CKTU EE73 GL", "the echo", 20000)
            ' Paused, each stored message goes in at the caret, after the one before it.
            p.UI(Sub()
                     p.Form.btnKeyPause.PerformClick()
                     p.Form.btnKeyM1.PerformClick()
                     p.Form.btnKeyM1.PerformClick()
                 End Sub)
            Assert.Equal("TU EETU EE", p.UI(Function() p.Form.txtKeyBuffer.Text))
        End Using
    End Sub

    <Fact>
    Public Sub StatusBytesDriveTheIndicatorsAndThePotSetsTheSpeed()
        Using keyer As New Stubs.Keyer, p = StartWithKeyer(keyer)
            GoOnLine(p, keyer)
            p.UI(Sub() p.Form.btnKeyTune.PerformClick())
            p.WaitFor(Function() p.Form.btnKeyTune.Text = "TUNE", "tune on")
            p.UI(Sub() p.Form.btnKeyTune.PerformClick())
            p.WaitFor(Function() p.Form.btnKeyTune.Text = "Tune", "tune off")
            p.Answer("CQ #1", "CQ CQ")
            p.UI(Sub()
                     Click(p.Form.chkKeyEdit)
                     p.Form.btnKeyCQ1.PerformClick()
                     Click(p.Form.chkKeyEdit)
                 End Sub)
            ' BeginInvoke returns at once, so the test can watch the busy indicator come on and
            ' then clear while the message is keyed.
            p.Form.BeginInvoke(New Action(AddressOf p.Form.btnKeyCQ1.PerformClick))
            p.WaitFor(Function() p.Form.lblKeyBusy.Visible, "busy")
            p.WaitFor(Function() Not p.Form.lblKeyBusy.Visible, "not busy", 20000)
            keyer.Paddle(True)
            p.WaitFor(Function() p.Form.lblKeyPdl.Visible, "paddle")
            ' The pot sets the speed in both directions: the combo box shows 30, and the keyer
            ' receives speed 30.
            keyer.TurnPot(30)
            p.WaitFor(Function() p.Form.cboKeyWPM.Text = "30", "the pot's speed")
            WaitFor(keyer, "speed 30 WPM")
        End Using
    End Sub

    <Theory>
    <InlineData(1, "ATSN,CTRKEY", "ATSW20,39,0,1,1", "ATURST", "ATSW20,157,0,1,0")>
    <InlineData(2, "SN,CTRKEY", "SU,96", "R,1", Nothing)>
    Public Sub BluetoothSaveAndGoingOnLineWriteTheAdapterCommands(ByVal type As Integer, ByVal name As String, ByVal baud As String, ByVal reset As String, ByVal onLine As String)
        Using keyer As New Stubs.Keyer, p = StartWithKeyer(keyer)
            p.Answer("Save to Flash Memory", "OK")
            p.UI(Sub()
                     p.Form.mnuBluetooth.PerformClick()
                     p.Form.cboBTType.SelectedIndex = type
                     p.Form.txtBlueName.Text = "CTRKEY"
                     p.Form.cboBlueBaud.SelectedIndex = 3
                     Assert.True(p.Form.btnBlueSave.Enabled)
                     p.Form.btnBlueSave.PerformClick()
                 End Sub)
            p.WaitForDialog("Property Update Complete", 20000)
            ' Each command is only checked to have been printed at some point, so their order is
            ' not tested.
            For Each command As String In {name, baud, reset}
                WaitFor(keyer, "Bluetooth adapter command: " & command)
            Next
            ' Going on-line through BlueRadios sets its baud from the COM menu's "Baud=38400".
            p.UI(Sub() p.Form.mnuCom1.PerformClick())
            GoOnLine(p, keyer)
            If onLine IsNot Nothing Then WaitFor(keyer, "Bluetooth adapter command: " & onLine)
        End Using
    End Sub

End Class
