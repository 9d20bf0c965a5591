Imports System.IO
Imports System.Net
Imports System.Net.Sockets

''' <summary>Jobs 22-24: the DX cluster client, the DX log file and callsign lookup, against the
''' stand-in cluster and lookup servers (stubs/DXCluster, stubs/CallLookup).</summary>
Public Class DXClusterTests

    ''' <summary>
    ''' Created once by UseLookupServer and never replaced, so every lookup test in the run shares
    ''' this one server, and the http_proxy value that points at it.
    ''' </summary>
    Private Shared lookup As CallLookupServer

    ''' <summary>Another user of the cluster, on a plain TCP link.</summary>
    Friend NotInheritable Class OtherUser
        Implements IDisposable
        Private ReadOnly link As TcpClient
        Private ReadOnly reader As StreamReader

        Public Sub New(ByVal cluster As DXClusterServer, ByVal callsign As String)
            ' The loopback connection uses the cluster's own port, since DXClusterServer(0) takes
            ' whatever port is free; the 20 s receive timeout bounds each ReadLine in Post.
            link = New TcpClient("127.0.0.1", cluster.Port) With {.ReceiveTimeout = 20000}
            reader = New StreamReader(link.GetStream(), Text.Encoding.ASCII)
            ' The callsign goes out as the first line with no wait for a prompt; whatever the
            ' cluster sends back first is skipped later by the "DX de" loop in Post.
            Dim login As Byte() = Text.Encoding.ASCII.GetBytes(callsign & vbCrLf)
            link.GetStream().Write(login, 0, login.Length)
        End Sub

        ''' <summary>Sends "DX ..." and waits until the cluster relays it back and, given p (logged
        ''' in before this user, so relayed to first), until the program has read it (lstLog's
        ''' ValueMember marks the program's reading, through the DoEvents in it).</summary>
        Public Sub Post(ByVal spot As String, Optional ByVal p As ProgramUnderTest = Nothing)
            Dim bytes As Byte() = Text.Encoding.ASCII.GetBytes(spot & vbCrLf)
            link.GetStream().Write(bytes, 0, bytes.Length)
            ' Lines before the relayed spot, such as the login greeting, are read and dropped; if
            ' no spot comes back, ReadLine fails after the 20 s receive timeout instead of
            ' hanging.
            Do Until reader.ReadLine().StartsWith("DX de")
            Loop
            ' Both halves must hold at once: no unread bytes left on the program's socDX socket,
            ' and an empty ValueMember, meaning the program is not still inside its read. Without
            ' p, Post returns as soon as this user sees its own relay.
            If p IsNot Nothing Then p.WaitFor(Function() p.Field(Of Socket)("socDX").Available = 0 AndAlso p.Form.lstLog.ValueMember = "", "the program reading " & spot, 20000)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            link.Close()
        End Sub
    End Class

    ''' <summary>
    ''' Takes a fresh copy of the list on the UI thread each time it is called, so WaitFor
    ''' conditions built on it see new lines as they arrive.
    ''' </summary>
    Private Shared Function Lines(ByVal p As ProgramUnderTest) As List(Of String)
        Return p.UI(Function() p.Form.lstLog.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToList())
    End Function

    ''' <summary>
    ''' Types the text and clicks Tx on the UI thread; the program echoes it into the log as "Tx: "
    ''' and the text, as the login check shows.
    ''' </summary>
    Private Shared Sub Send(ByVal p As ProgramUnderTest, ByVal text As String)
        p.UI(Sub()
                 p.Form.txtDXClstrTxData.Text = text
                 p.Form.btnDXClstrTx.PerformClick()
             End Sub)
    End Sub

    ''' <summary>On the DX tab: every band let through the filter, the cluster's address added
    ''' through the menu, Connect, and the login as W1AW.</summary>
    Friend Shared Sub ConnectAndLogIn(ByVal p As ProgramUnderTest, ByVal cluster As DXClusterServer)
        ' The answer is queued before the menu click that opens the "New Address" box, so the box
        ' gets the cluster's port without blocking the UI call.
        p.Answer("New Address", "127.0.0.1:" & cluster.Port)
        p.UI(Sub()
                 ' Selecting all bands in the filter first means no later spot in the tests that
                 ' use this is dropped because of its band, unless a test sets its own filter.
                 p.Form.tabCtrl.SelectedIndex = 3
                 p.Form.btnDXFilter.PerformClick()
                 p.Form.btnDXSelectAll.PerformClick()
                 p.Form.btnDXFilterOk.PerformClick()
                 p.Form.mnuDXClstrAddAdrs.PerformClick()
                 p.Form.btnDXClstrConn.PerformClick()
             End Sub)
        ' "Hello W1AW, this is the DX clus" is exactly 31 characters: the greeting is wrapped
        ' there, and the rest (" ter.") comes on the next line, as the saved log test shows.
        p.WaitFor(Function() Lines(p).Contains("Please enter your call: "), "the login prompt", 20000)
        Send(p, "W1AW")
        p.WaitFor(Function() Lines(p).Contains("Hello W1AW, this is the DX clus"), "the login", 20000)
    End Sub

    ''' <summary>The lookup stand-in, reached as the program's web proxy (set before the first
    ''' request of the run, as Mono reads http_proxy once).</summary>
    Private Shared Sub UseLookupServer()
        If lookup IsNot Nothing Then Return
        ' Port 0 lets the OS pick a free port, which is then read back through lookup.Port for the
        ' proxy address.
        lookup = New CallLookupServer(Path.Combine(ProgramUnderTest.Folder, "CallLookupData.txt"), 0)
        Environment.SetEnvironmentVariable("http_proxy", "http://127.0.0.1:" & lookup.Port)
    End Sub

    <Fact>
    Public Sub UserSeesEarlierAndNewSpotsOfOtherUsersAndATappedSpotNamesTheDX()
        Using cluster As New DXClusterServer(0), p = ProgramUnderTest.StartNew()
            ' This user posts and hangs up before the program connects, so the JA1XYZ spot exists
            ' only in the cluster's history and can reach the program only through the
            ' earlier-spots menu.
            Using early As New OtherUser(cluster, "K2XX")
                early.Post("DX 7025.0 JA1XYZ QSX up")
            End Using
            ConnectAndLogIn(p, cluster)
            Assert.Contains("Tx: W1AW", Lines(p))
            p.UI(Sub()
                     p.Form.mnuGetPrevSpots.PerformClick()
                     p.Form.mnuGetPrevSpots.PerformClick()
                 End Sub)
            p.WaitFor(Function() Lines(p).Contains("DX de K2XX:  7025.0  JA1XYZ  QS"), "the earlier spot", 20000)
            ' Received text is wrapped at 31 characters, with a blank line after it (whitespace option).
            Dim earlier As List(Of String) = Lines(p)
            ' Worked case: "DX de K2XX:  7025.0  JA1XYZ  QS" fills 31 characters, so the next line
            ' is " X up" plus padding, and after it comes the single-space blank line; Left(l, 7)
            ' keeps padding out of the compare.
            Assert.Equal({" X up  ", " "}, earlier.Skip(earlier.IndexOf("DX de K2XX:  7025.0  JA1XYZ  QS") + 1).Select(Function(l) Left(l, 7)))

            ' Whitespace is on by default, as the earlier spot's blank line shows; this click
            ' turns it off for the spot that follows.
            p.UI(Sub() p.Form.mnuDXClstrAddWhiteSpace.PerformClick())
            Using other As New OtherUser(cluster, "K3YY")
                other.Post("DX 14025.0 K1ABC CW up 2", p)
            End Using
            ' "DX de K3YY:  14025.0  K1ABC  CW" is again the first 31 characters, so " up 2" wraps
            ' onto one more line; spot + 2 lines in all means nothing follows it.
            Dim spot As Integer = Lines(p).IndexOf("DX de K3YY:  14025.0  K1ABC  CW")
            Assert.True(spot > 0, String.Join("|", Lines(p)))
            Assert.Equal(spot + 2, Lines(p).Count) ' whitespace off: no blank line after it

            ' Selecting the spot line makes the program fill the DX fields from it: 14025.0 kHz
            ' shows as 14.025.000 and lands in the 20 m band.
            p.UI(Sub() p.Form.lstLog.SelectedIndex = spot)
            Assert.Equal("DX: K1ABC", p.UI(Function() p.Form.lblName.Text))
            Assert.StartsWith("DX: CW up 2  ", p.UI(Function() p.Form.lblNotes.Text))
            ' The frequency box pads its text with leading spaces, as "  14.250.000" in the radio
            ' test shows, hence the Trim.
            Assert.Equal("14.025.000", p.UI(Function() Trim(p.Form.txtFreqScroll.Text)))
            Assert.Equal("20 m", p.UI(Function() p.Form.cboBand.Text))
            Assert.True(p.UI(Function() p.Form.btnDXLookupCall.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub BandFilterPassesAndDropsSpotsByBand()
        Using cluster As New DXClusterServer(0), p = ProgramUnderTest.StartNew()
            ConnectAndLogIn(p, cluster)
            ' With only 40 m checked, 7025.0 kHz passes and 14025.0 kHz is dropped.
            p.UI(Sub()
                     p.Form.btnDXFilter.PerformClick()
                     p.Form.btnDXClearAll.PerformClick()
                     p.Form.chkDX40.Checked = True
                     p.Form.btnDXFilterOk.PerformClick()
                 End Sub)
            ' Counts only K3YY's JA1XYZ line, so the G4AAA spot from the long call never adds to
            ' it.
            Dim ja1xyz As Func(Of Integer) = Function() Lines(p).Where(Function(l) l.StartsWith("DX de K3YY:  7025.0  JA1XYZ  ")).Count()
            Using other As New OtherUser(cluster, "K3YY")
                other.Post("DX 7025.0 JA1XYZ", p)
                Assert.Equal(1, ja1xyz())
                other.Post("DX 14025.0 K1ABC", p)
                ' Post has already waited for the program to read the 20 m spot, so its absence
                ' here means it was dropped, not that it is still pending.
                Assert.DoesNotContain(Lines(p), Function(l) l.Contains("K1ABC"))
            End Using
            ' A spotter call long enough to shift the frequency columns leaves the session up.
            Using longCall As New OtherUser(cluster, "VE3ABC-15/P")
                longCall.Post("DX 7030.0 G4AAA", p)
            End Using
            ' The earlier spots come in one piece, newest first: the dropped ones do not take the
            ' 40 m spot after them along.
            Send(p, "SHOW/FDX")
            p.WaitFor(Function() ja1xyz() = 2, "the 40 m spot listed again", 20000)
            Assert.DoesNotContain(Lines(p), Function(l) l.Contains("K1ABC"))
            ' The socket timer still running shows the long spotter call and the listing did not
            ' end the session.
            Assert.True(p.UI(Function() p.Form.tmrSocDX.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub FourthSpotHitsTheDemoLimit()
        Using cluster As New DXClusterServer(0), p = ProgramUnderTest.StartNew()
            ConnectAndLogIn(p, cluster)
            Using other As New OtherUser(cluster, "K3YY")
                For Each dx As String In {"K1ABC", "JA1XYZ", "G4AAA"}
                    ' Each of the three spots must be read and listed before the next one is
                    ' posted.
                    other.Post("DX 14025.0 " & dx, p)
                    Assert.Contains(Lines(p), Function(l) l.StartsWith("DX de K3YY:  14025.0  " & dx))
                Next
                p.WaitForDialog("It is limited to 3 DX spots.", 20000)
                ' Posted without p, because the program stops reading after the limit and the wait
                ' on its socket would never end.
                other.Post("DX 14025.0 VK2BBB")
            End Using
            ' After the limit, the program has stopped its socket timer and disabled Tx, so the
            ' fourth spot is never read.
            Assert.False(p.UI(Function() p.Form.tmrSocDX.Enabled OrElse p.Form.btnDXClstrTx.Enabled))
            Assert.DoesNotContain(Lines(p), Function(l) l.Contains("VK2BBB"))
        End Using
    End Sub

    <Fact>
    Public Sub AddressesAndQuickCommandsAreKeptInTheSettings()
        ' Binding to port 0 and stopping at once yields a port on which, most likely, nothing
        ' listens when the second run connects.
        Dim closed As New TcpListener(IPAddress.Loopback, 0)
        closed.Start()
        Dim port As Integer = CType(closed.LocalEndpoint, IPEndPoint).Port
        closed.Stop()
        Dim addresses, commands As String()
        Using p = ProgramUnderTest.StartNew()
            ' The answers are queued ahead, and each is taken by the dialog of the same title that
            ' the clicks below open; "Edit Item" gets two, one for each edit click.
            p.Answer("Delete Address Entry", "Yes")
            p.Answer("New Address", "127.0.0.1:1")
            p.Answer("Edit Address", "127.0.0.1:" & port)
            p.Answer("New Entry", "SHOW/FDX")
            p.Answer("Edit Item", "SHOW/FDX 5", "SH/DX")
            p.Answer("Delete Tx Entry", "Yes")
            p.UI(Sub()
                     p.Form.tabCtrl.SelectedIndex = 3
                     ' Index 1 is deleted, then a new address is added and edited into the closed
                     ' port, which is then expected as the last item.
                     p.Form.cboDXClstrAdrs.SelectedIndex = 1
                     p.Form.mnuDXClstrDelAdrs.PerformClick()
                     p.Form.mnuDXClstrAddAdrs.PerformClick()
                     p.Form.mnuDXClstrEditAdrs.PerformClick()
                     p.Form.mnuDXClstrAddTxData.PerformClick()
                     p.Form.mnuDXClstrEditTxData.PerformClick()
                     ' Edit of text typed into the box, with no item picked, changes no item.
                     p.Form.cboDXClstrTxData.SelectedIndex = -1
                     p.Form.cboDXClstrTxData.Text = "SH/WWV"
                     p.Form.mnuDXClstrEditTxData.PerformClick()
                     ' Deleting item 0 leaves "NO" and "DX" as the first two commands, and "NO"
                     ' also ends up in the Tx box.
                     p.Form.cboDXClstrTxData.SelectedIndex = 0
                     p.Form.mnuDXClstrDelTxData.PerformClick()
                 End Sub)
            ' The addresses are trimmed here but not in the second run, so the restarted program
            ' must load items equal to these trimmed strings.
            addresses = p.UI(Function() p.Form.cboDXClstrAdrs.Items.Cast(Of Object).Select(Function(o) Trim(o.ToString())).ToArray())
            commands = p.UI(Function() p.Form.cboDXClstrTxData.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray())
            Assert.Equal(9, addresses.Length)
            Assert.Equal("127.0.0.1:" & port, addresses.Last())
            Assert.Equal({"NO", "DX"}, commands.Take(2))
            Assert.Equal("SHOW/FDX 5", commands.Last())
            Assert.Equal(2, p.Dialogs.Where(Function(d) d.StartsWith("Edit Item:")).Count())
            Assert.Equal("NO", p.UI(Function() p.Form.txtDXClstrTxData.Text))
        End Using
        ' Unlike StartNew in the first run, this start has to keep the settings just saved, as
        ' every assert below requires.
        Using p = ProgramUnderTest.Start()
            p.UI(Sub() p.Form.tabCtrl.SelectedIndex = 3)
            Assert.Equal(addresses, p.UI(Function() p.Form.cboDXClstrAdrs.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()))
            Assert.Equal(commands, p.UI(Function() p.Form.cboDXClstrTxData.Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray()))
            Assert.Equal("127.0.0.1:" & port, p.UI(Function() p.Form.cboDXClstrAdrs.Text))
            ' Connecting to the closed port must be caught and logged, and must leave the timer
            ' and Tx off.
            p.UI(Sub() p.Form.btnDXClstrConn.PerformClick())
            Assert.Contains("SocketException caught!!!", Lines(p))
            Assert.False(p.UI(Function() p.Form.tmrSocDX.Enabled OrElse p.Form.btnDXClstrTx.Enabled))
        End Using
    End Sub

    <Fact>
    Public Sub DXLogIsSavedAppendedClearedAndLoaded()
        Dim log As String = Path.Combine(Path.GetTempPath(), "CTR_DXLogTest.txt")
        ' Deleted first so the file holds only this run's log.
        File.Delete(log)
        Using cluster As New DXClusterServer(0), p = ProgramUnderTest.StartNew()
            p.Answer("Save As", log)
            p.Answer("Verify Clear Log", "Yes")
            p.Answer("Open", log, log)
            ' Turning on save-to-log asks for the file through "Save As", which takes the queued
            ' path.
            p.UI(Sub() p.Form.mnuSaveDX2Log.PerformClick())
            Assert.True(p.UI(Function() p.Form.mnuSaveDX2Log.Checked))
            ConnectAndLogIn(p, cluster)
            Using other As New OtherUser(cluster, "K3YY")
                other.Post("DX 14025.0 K1ABC CW", p)
            End Using
            ' The file is read only after Clear, which empties the list; the asserts show that by
            ' then it holds the whole session, headed by two lines and ended by a "CTR - " line.
            p.UI(Sub() p.Form.btnDXClstrClr.PerformClick())
            Assert.Empty(Lines(p))
            Dim saved As String() = File.ReadAllLines(log)
            Assert.Equal({" ", ">> CTR-DX Cluster Log 2.40.04"}, saved.Take(2))
            ' The greeting appears split at 31 characters, followed by the whitespace option's
            ' single-space blank line.
            Assert.Equal({"Please enter your call: ", "Tx: W1AW", "Hello W1AW, this is the DX clus", " ter.", " ",
                          "DX de K3YY:  14025.0  K1ABC  CW"}, saved.Skip(4).Take(6))
            Assert.StartsWith("CTR - 2.40.04   ", saved(saved.Length - 2))

            ' A log another program holds open is not loaded.
            Using held As New FileStream(log, FileMode.Open, FileAccess.Read, FileShare.None)
                p.UI(Sub() p.Form.mnuLoadDXLog.PerformClick())
            End Using
            Assert.Empty(Lines(p))
            p.UI(Sub() p.Form.mnuLoadDXLog.PerformClick())
            ' The second load brings back exactly the saved lines, and loading turns save-to-log
            ' off.
            Assert.Equal(saved, Lines(p))
            Assert.False(p.UI(Function() p.Form.mnuSaveDX2Log.Checked))
        End Using
        File.Delete(log)
    End Sub

    <Fact>
    Public Sub LookupShowsTheAddressFillsTheLogEntryAndReportsAnUnknownCall()
        UseLookupServer()
        Using p = ProgramUnderTest.StartNew()
            ' The first lookup is typed in lower case, yet the dialog below names K1ABC, so the
            ' call is uppercased before the lookup.
            p.Answer("Lookup Call", "k1abc", "W9ZZZ")
            p.UI(Sub() p.Form.mnuCallsignLookup.PerformClick())
            Assert.Contains(vbLf & "ANN EXAMPLE" & vbLf & "12 ELM STREET" & vbLf & "SPRINGFIELD, MA 01101" & vbLf & "USA", p.Dialogs.Last())
            Assert.StartsWith("Lookup K1ABC: ", p.Dialogs.Last())
            p.UI(Sub() p.Form.mnuCallsignLookup.PerformClick())
            Assert.Equal("Not found: Unable to find W9ZZZ on QRZ.com", p.Dialogs.Last())

            p.Answer("Save to Log", "Yes")
            p.UI(Sub()
                     ' Tab 1 holds the log; the first lookup fills the empty Name and QTH boxes,
                     ' and the QTH joins the address lines with two spaces.
                     p.Form.tabCtrl.SelectedIndex = 1
                     p.Form.mnuLogAdd.PerformClick()
                     p.Form.txtLogEditCall.Text = "JA1XYZ"
                     p.Form.btnLogCallLookup.PerformClick()
                 End Sub)
            Assert.Equal("TARO YAMADA", p.UI(Function() p.Form.txtLogEditName.Text))
            Assert.Equal("1-2-3 CHIYODA  TOKYO 100-0001  JAPAN", p.UI(Function() p.Form.txtLogEditQTH.Text))
            p.UI(Sub()
                     ' With Name and QTH already filled, this lookup asks the overwrite question,
                     ' which the queued "Yes" answers, so the fields are replaced.
                     p.Form.txtLogEditCall.Text = "K1ABC"
                     p.Form.btnLogCallLookup.PerformClick()
                 End Sub)
            Assert.Equal("Save to Log: Overwrite existing Name and QTH data in the Log Edit window?", p.Dialogs.Last())
            Assert.Equal("ANN EXAMPLE", p.UI(Function() p.Form.txtLogEditName.Text))
            Assert.Equal("12 ELM STREET  SPRINGFIELD, MA 01101  USA", p.UI(Function() p.Form.txtLogEditQTH.Text))
        End Using
    End Sub

    <Fact>
    Public Sub AutoLookupShowsEachSpotsAddressAndTheLookupButtonTheTappedOnes()
        UseLookupServer()
        Using cluster As New DXClusterServer(0), p = ProgramUnderTest.StartNew()
            ConnectAndLogIn(p, cluster)
            Using other As New OtherUser(cluster, "K3YY")
                other.Post("DX 14025.0 K1ABC", p)
                p.UI(Sub()
                         ' The lookup button acts on the selected spot line, so the line is picked
                         ' first; auto lookup is switched on only after that.
                         p.Form.lstLog.SelectedIndex = Lines(p).FindIndex(Function(l) l.StartsWith("DX de K3YY:  14025.0  K1ABC  "))
                         p.Form.btnDXLookupCall.PerformClick()
                         p.Form.mnuDXAutoCallLookup.PerformClick()
                     End Sub)
                Assert.StartsWith("Lookup K1ABC: " & vbLf & "ANN EXAMPLE", p.Dialogs.Last())
                Assert.True(p.UI(Function() p.Form.pnlCallLookUp.Visible))
                other.Post("DX 7025.0 JA1XYZ", p)
                ' With auto lookup on, each new spot's result goes into lblCallName as lines split
                ' by vbLf, with the source added to the end.
                Assert.Equal(vbLf & "TARO YAMADA" & vbLf & "1-2-3 CHIYODA" & vbLf & "TOKYO 100-0001" & vbLf & "JAPAN [via QRZ.com]", p.UI(Function() p.Form.lblCallName.Text))
                other.Post("DX 7025.0 W9ZZZ", p)
                Assert.Equal("Unable to find W9ZZZ", p.UI(Function() p.Form.lblCallName.Text))
                ' The third spot brings the demo limit at the next read; closing waits for it.
                p.WaitForDialog("It is limited to 3 DX spots.", 20000)
            End Using
        End Using
    End Sub

    <Fact>
    Public Sub TappedSpotTunesTheRadioAndIsSavedToTheLog()
        ' Port 0 again gives the cluster a free port; the radio must be on-line and at 14.250.000
        ' before the spot is tapped, so that the change to 14025000 Hz can be seen.
        Using radio As New Radio("Yaesu", "FT-817"), cluster As New DXClusterServer(0), p = ProgramUnderTest.StartNew()
            Dim f = p.Form
            p.OnLine(radio)
            p.WaitFor(Function() f.txtFreq.Text = "  14.250.000", "the radio's frequency")
            ConnectAndLogIn(p, cluster)
            Using other As New OtherUser(cluster, "K3YY")
                other.Post("DX 14025.0 K1ABC CW up 2", p)
            End Using
            Dim spot As Integer = Lines(p).FindIndex(Function(l) l.StartsWith("DX de K3YY:  14025.0  K1ABC  "))
            p.UI(Sub() f.lstLog.SelectedIndex = spot)
            p.WaitFor(Function() radio.FrequencyHz(0) = 14025000 AndAlso f.txtFreq.Text = "  14.025.000", "the radio tuned to the spot")

            ' Joins the selected tab, the edit panel's visibility and the call, frequency and
            ' notes fields into one string, so each step below can be checked by its prefix.
            Dim entry As Func(Of String) = Function() p.UI(Function() String.Join("|", f.tabCtrl.SelectedTab.Text, f.pnlEditLog.Visible, f.txtLogEditCall.Text, f.txtLogEditFreq.Text, f.txtLogEditNotes.Text))
            Assert.True(p.UI(Function() f.mnuDXClstrSave2Log.Enabled))
            p.UI(Sub() f.mnuDXClstrSave2Log.PerformClick())
            Assert.StartsWith("Log|True|K1ABC|14.025.000|CW up 2", entry())
            ' OK adds the entry and returns to the DX tab; the Cancel that follows adds nothing,
            ' so the log ends with one row.
            p.UI(Sub() f.btnLogEditOK.PerformClick())
            Assert.StartsWith("DX|False|K1ABC", entry())
            p.UI(Sub() f.mnuDXClstrSave2Log.PerformClick())
            Assert.StartsWith("Log|True|K1ABC", entry())
            p.UI(Sub() f.btnLogEditCancel.PerformClick())
            Assert.StartsWith("DX|False", entry())
            Assert.Equal(1, p.UI(Function() CType(f.grdLog.DataSource, DataTable).Rows.Count))
            ' With no line selected, the last spot is saved all the same.
            p.UI(Sub()
                     f.lstLog.SelectedIndex = -1
                     f.mnuDXClstrSave2Log.PerformClick()
                 End Sub)
            Assert.StartsWith("Log|True|K1ABC", entry())
        End Using
    End Sub
End Class
