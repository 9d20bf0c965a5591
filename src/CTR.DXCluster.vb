' Runs a telnet DX cluster session and a callsign lookup for the form. tmrSocDX_Tick polls the
' connected socket through DXSocTxRx. DXSocTxRx sends any given text with CR LF, then reads
' waiting bytes, drops spot lines for unchecked bands, and splits the rest into lines of at most
' 31 characters for lstLog and Save2DXLog. Any failure during a poll closes the session through
' DXClstrConn(False). The menu handlers edit the combo list of transmit strings, and LookupDXCall
' fetches a web page for stDXCall and shows the name and address it finds. lstLog.ValueMember
' holds a routine's tag while that routine writes and is cleared when it ends.
Imports SerialNET
Imports System.Net.Sockets
Imports System.Net
Imports System.Text

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    Private Sub tmrSocDX_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrSocDX.Tick
        ' Static, so it persists across ticks. It is set while a poll runs, so a tick that fires
        ' during the DoEvents call in DXSocTxRx returns at once instead of nesting a second poll.
        Static cycled As Boolean

        If cycled Then Exit Sub
        cycled = True
        Try
            If socDX.Connected Then
                ' Empty text sends nothing, so this call only receives.
                DXSocTxRx("")
            End If
        Catch
            lstLog.ValueMember = "TMRSOCDX"
            lstLog.Items.Add(">> " & (DateTime.UtcNow))
            lstLog.Items.Add(">> Telnet session disconnected")
            lstLog.SelectedIndex = lstLog.Items.Count - 1
            DXClstrConn(False)
            lstLog.ValueMember = ""
        End Try
        cycled = False

    End Sub
    Private Sub cboDXClstrTxData_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDXClstrTxData.GotFocus
        inpPanel.Enabled = True

    End Sub

    Private Sub mnuDXClstrEditTxData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDXClstrEditTxData.Click
        Dim stEntry As String, inIndex As Integer

        inpPanel.Enabled = True
        ' The index is captured before the input box and selected again after the item is
        ' replaced, so the edited entry stays shown.
        inIndex = cboDXClstrTxData.SelectedIndex
        stEntry = InputBox("Edit this item...", "Edit Item", cboDXClstrTxData.Text)
        ' A cancelled or empty InputBox returns "", which leaves the list unchanged, as does text
        ' typed into the box with no item selected.
        If stEntry.Length > 0 And inIndex > -1 Then
            cboDXClstrTxData.Items.Item(cboDXClstrTxData.SelectedIndex) = stEntry
            cboDXClstrTxData.SelectedIndex = inIndex
        End If
        ' Pairs with the Enable above, so inpPanel is active only while the box is open.
        inpPanel.Enabled = False

    End Sub
    Private Sub mnuDXClstrAddTxData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDXClstrAddTxData.Click
        Dim txt As String

        inpPanel.Enabled = True
        txt = InputBox("Add a new item to the transmit list...", "New Entry")
        ' A cancelled box returns an empty string and adds nothing. A failed Add is swallowed.
        If txt.Length > 0 Then
            Try
                cboDXClstrTxData.Items.Add(txt)
                cboDXClstrTxData.SelectedIndex = cboDXClstrTxData.Items.Count - 1
            Catch
            End Try
        End If
        inpPanel.Enabled = False

    End Sub
    Private Sub mnuDXClstrDelTxData_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDXClstrDelTxData.Click
        Dim Response As MsgBoxResult, stEntry As String, inIndex As Integer

        inIndex = cboDXClstrTxData.SelectedIndex
        If inIndex > -1 Then
            stEntry = cboDXClstrTxData.GetItemText(cboDXClstrTxData.Items.Item(cboDXClstrTxData.SelectedIndex))
            Response = MsgBox("Delete " & stEntry & "?", MsgBoxStyle.YesNo, "Delete Tx Entry")
            If Response = MsgBoxResult.Yes Then
                cboDXClstrTxData.Items.Remove(cboDXClstrTxData.Items.Item(cboDXClstrTxData.SelectedIndex))
                ' The same index now holds the item that moved up, so it stays selected. If the
                ' removed item was last, the first item is selected instead, and an empty list
                ' keeps no selection. Example: with three items, deleting index 2 leaves a count
                ' of 2, so index 0 is selected.
                If inIndex <= cboDXClstrTxData.Items.Count - 1 Then
                    cboDXClstrTxData.SelectedIndex = inIndex
                ElseIf cboDXClstrTxData.Items.Count > 0 Then
                    cboDXClstrTxData.SelectedIndex = 0
                End If
            End If
        End If

    End Sub


    Private Sub LookupDXCall()
        ' temp is sized 0 to 3, but only slots 1 to 3 are used, for address lines. Name holds the
        ' first line.
        Dim Name As String = "", ucall As String, temp(3) As String, urlCall As String
        Dim stmp, stmp2 As String
        Dim chr_pos, i, From, inMailPos As Integer, noRecord As Boolean
        Static cycled As Boolean
        Dim MailString, mystring, BodyStart, BodyEnd As String

        ' Upper-cased because the page text is upper-cased as it is read, so the InStr tests below
        ' compare like with like.
        ucall = UCase(stDXCall)
        MailString = "MAILING("
        BodyStart = "<TR><TD>"
        BodyEnd = "</TD></TR>"

        ' Static guard, as in the timer handler, which keeps a second lookup from starting while
        ' one is running.
        If cycled Then Exit Sub
        cycled = True

        ' Only the part before the first slash is looked up. "K1ABC/4" becomes "K1ABC".
        If InStr(ucall, "/") > 0 Then ucall = Mid(ucall, 1, InStr(ucall, "/") - 1)
        urlCall = "http://www.qrz.com/db/" & ucall

        lstLog.ValueMember = "SOCLOOKUPCALL"
        Try
            Dim ResponseCount As Integer
            Dim objresp As HttpWebResponse
            Dim myhttpreq As HttpWebRequest

            myhttpreq = WebRequest.Create(urlCall)
            myhttpreq.UserAgent = "Mozilla/4.0 (compatible; MSIE 5.0; Windows NT 5.1) "
            objresp = myhttpreq.GetResponse

            Dim stream As System.IO.Stream = objresp.GetResponseStream()
            Dim enc As Encoding = System.Text.Encoding.GetEncoding("utf-8")
            Dim stRdr As New System.IO.StreamReader(stream, enc)

            ' The array holds 257 characters, but each Read asks for at most 256. The loop appends
            ' upper-cased text until Read returns 0.
            Dim chRead(256) As Char
            ResponseCount = stRdr.Read(chRead, 0, 256)

            Do While ResponseCount > 0
                Dim strData As New String(chRead, 0, ResponseCount)

                mystring = mystring & UCase(strData)
                ResponseCount = stRdr.Read(chRead, 0, 256)
            Loop

            stRdr.Close()
            objresp.Close()

            noRecord = False
            ' An empty page sets noRecord and leads to the connection-error message. Each other
            ' Exit Try leaves noRecord False and leads to the not-found message.
            If mystring = "" Then
                noRecord = True
                Exit Try
            End If
            If InStr(mystring, ucall) = 0 Then Exit Try
            If InStr(mystring, "NOT IN OUR DATABASE") > 0 Then Exit Try
            If InStr(mystring, "PRODUCED NO RESULTS") > 0 Then Exit Try

            If InStr(mystring, MailString) > 0 Then
                inMailPos = InStr(mystring, MailString)
                ' The block runs from "MAILING(" to the next "<P STYLE=". The length
                ' chr_pos-1-inMailPos ends it two characters before that tag. For example, with
                ' inMailPos 10 and chr_pos 50, characters 10 to 48 are kept.
                chr_pos = InStr(inMailPos, mystring, "<P STYLE=")
                If chr_pos > 0 Then
                    mystring = Mid(mystring, inMailPos, chr_pos - 1 - inMailPos)
                    ' Drops everything through the first ">" of the block, then the loops below
                    ' strip each <P>, </P> and </B> tag.
                    mystring = Mid(mystring, InStr(mystring, ">") + 1, mystring.Length)
                    Do While InStr(mystring, "<P>") > 0
                        mystring = Mid(mystring, 1, InStr(mystring, "<P>") - 1) & _
                                    Mid(mystring, InStr(mystring, "<P>") + 3, mystring.Length)
                    Loop
                    Do While InStr(mystring, "</P>") > 0
                        mystring = Mid(mystring, 1, InStr(mystring, "</P>") - 1) & _
                                    Mid(mystring, InStr(mystring, "</P>") + 4, mystring.Length)
                    Loop
                    Do While InStr(mystring, "</B>") > 0
                        mystring = Mid(mystring, 1, InStr(mystring, "</B>") - 1) & _
                                    Mid(mystring, InStr(mystring, "</B>") + 4, mystring.Length)
                    Loop
                    ' The cleaned block is kept whole in stmp2 for display, while mystring is
                    ' split into fields.
                    stmp2 = mystring
                    ' Parsing starts after the first line feed. If there is none, InStr gives 0
                    ' and parsing starts at character 1. Each later LF-delimited segment fills
                    ' Name, then temp(1) to temp(3). When no further line feed is found, the rest
                    ' of the text fills the current field and the loop ends.
                    chr_pos = InStr(mystring, vbLf) + 1
                    i = 0
                    Do
                        From = InStr(chr_pos + 1, mystring, vbLf)
                        If From > chr_pos Then
                            If i = 0 Then
                                Name = Trim(Mid(mystring, chr_pos, From - chr_pos))
                            Else
                                temp(i) = Trim(Mid(mystring, chr_pos, From - chr_pos))
                            End If
                        Else
                            If i = 0 Then
                                Name = Trim(Mid(mystring, chr_pos, mystring.Length))
                            Else
                                temp(i) = Trim(Mid(mystring, chr_pos, mystring.Length))
                            End If
                            Exit Do
                        End If
                        chr_pos = From + 1
                        i = i + 1
                    Loop While i <= 3
                    ' Keeps carriage returns and characters with codes above 31 in each address
                    ' line, drops other control characters, then trims.
                    For i = 1 To 3
                        stmp = ""
                        If temp(i) <> "" Then
                            For From = 1 To temp(i).Length
                                If Mid(temp(i), From, 1) = vbCr Or Asc(Mid(temp(i), From, 1)) > 31 Then
                                    stmp = stmp & Mid(temp(i), From, 1)
                                End If
                            Next
                            temp(i) = Trim(stmp)
                        End If
                    Next

                    ' A message box is used when auto lookup is off or the log edit panel is open.
                    ' Otherwise the result goes to lblCallName only.
                    If Not mnuDXAutoCallLookup.Checked Or pnlEditLog.Visible Then
                        stmp = stmp2 & vbCr & "<<<Provided by QRZ.com>>>"
                        MsgBox(stmp, , "Lookup " & ucall)
                        If pnlEditLog.Visible Then
                            Dim Response As MsgBoxResult = MsgBoxResult.Yes
                            ' The answer defaults to Yes, so the user is asked only when Name or
                            ' QTH already holds non-blank text.
                            If Trim(txtLogEditName.Text) <> "" Or Trim(txtLogEditQTH.Text) <> "" Then _
                                Response = MsgBox("Overwrite existing Name and QTH data in the Log Edit window?", MsgBoxStyle.YesNo, "Save to Log")
                            If Response = MsgBoxResult.Yes Then
                                txtLogEditName.Text = Name
                                stmp = ""
                                ' Address lines are joined with two spaces and the end is trimmed.
                                ' For example, "MAIN ST", "TOWN" and "" become "MAIN ST  TOWN".
                                For i = 1 To 3
                                    stmp = stmp & temp(i) & "  "
                                Next
                                stmp = Trim(stmp)
                                txtLogEditQTH.Text = stmp
                                ' Shows the QTH tab, waits through DelayTime(500), then brings the
                                ' QSO tab back.
                                tabLogEditQTH.BringToFront()
                                DelayTime(500)
                                tabLogEditQSO.BringToFront()
                            End If
                        End If
                    Else
                        lblCallName.Text = stmp2 & " [via QRZ.com]"
                    End If
                    ' A parsed record skips the not-found and error reports below. A page without
                    ' "MAILING(" or a following "<P STYLE=" falls through to "Unable to find".
                    GoTo Cont0
                End If
            End If

        Catch
            ' Any exception, including one raised by GetResponse or a stream read, is reported as
            ' a connection error.
            noRecord = True
        End Try

        If Not mnuDXAutoCallLookup.Checked Or pnlEditLog.Visible Then
            If Not noRecord Then
                MsgBox("Unable to find " & ucall & " on QRZ.com", , "Not found")
            Else
                MsgBox("Error connecting to QRZ.com to lookup " & ucall & "." & vbCr & vbCr & "Please check your network connection.", , "Connect error")
            End If
        Else
            If Not noRecord Then
                lblCallName.Text = "Unable to find " & ucall
            Else
                lblCallName.Text = "Unable to connect to QRZ.com. Please check your network connection."
            End If
        End If

Cont0:
        lstLog.ValueMember = ""
        ' Clearing the flag here allows the next lookup. Every path after the guard reaches this
        ' line.
        cycled = False
    End Sub

    Private Sub DXSocTxRx(ByVal txt As String)
        Dim data(), buf(255) As Byte, str As String
        Dim stmp, stmp2 As String
        Dim btCrLf() As Byte = {13, 10}
        Dim i, g, inMaxLen, From As Integer
        ' Static count of spot lines shown while regKey is blank. It goes back to 0 whenever a
        ' spot arrives with a key present.
        Static DemocsOut As Integer
        Dim ascil As System.Text.Encoding = System.Text.Encoding.ASCII

        data = ascil.GetBytes(txt)
        inMaxLen = 31

        ' Checked before anything is sent. Once three spots are counted without a key, the session
        ' is closed and only the list refresh runs.
        If Trim(regKey) = "" And DemocsOut >= 3 Then
            MsgBox("This program is not registered." & vbCr & "It is limited to 3 DX spots." & vbCr & vbCr & _
                "To register this program, visit" & vbCr & "www.jalnovan.com", , "DEMO VERSION LIMIT")
            DXClstrConn(False)
            GoTo Cont1
        End If
        lstLog.ValueMember = "DXSOCTXRX"
        ' The text and the CR LF go out as two separate sends. Each line sent is logged with a
        ' "Tx: " prefix.
        If data.Length > 0 Then
            socDX.Send(data, data.Length, SocketFlags.None)
            socDX.Send(btCrLf, btCrLf.Length, SocketFlags.None)
            lstLog.Items.Add("Tx: " & txt)
            Save2DXLog("Tx: " & txt, True)
            ' DoEvents lets the form handle events mid-call, which is why tmrSocDX_Tick guards
            ' against re-entry.
            Application.DoEvents()
        End If

        lstLog.ValueMember = "DXSOCTXRX"
        ' With no bytes waiting, the code jumps past the refresh. buf holds 256 bytes, so a longer
        ' burst is read over several calls, and a line can be split between reads.
        If Not socDX.Available > 0 Then GoTo TimerSend
        From = socDX.Receive(buf, buf.Length, SocketFlags.None)
        If From <= 0 Then GoTo TimerSend
        ' ASCII decoding turns any byte above 127 into "?".
        str = ascil.GetString(buf, 0, From)
NextSpot:
        If (str.Length > 37 And InStr(UCase(str), "DX DE") = 1) Then
            ' Columns 17 to 19 of a spot line are read as a whole number and compared with band
            ' ranges in MHz. A spot whose field reads "14" is shown only when chkDX20 is checked.
            ' A spot matching no checked box is dropped with its line, and the rest of the text
            ' is read on. Text that is not a number reads as 0.
            Dim Band As Integer = Val(Mid(str, 17, 3))
            ' A match jumps to Cont0, and all the remaining text is shown from there, including
            ' any later spots, without further band checks. A field that is not a number reads as
            ' 0, so it passes with chkDX160.
            If (Band < 2 And chkDX160.Checked) Then GoTo Cont0
            If (Band > 2 And Band < 4 And chkDX80.Checked) Then GoTo Cont0
            If (Band = 5 And chkDX60.Checked) Then GoTo Cont0
            If (Band = 7 And chkDX40.Checked) Then GoTo Cont0
            If (Band = 10 And chkDX30.Checked) Then GoTo Cont0
            If (Band = 14 And chkDX20.Checked) Then GoTo Cont0
            If (Band = 18 And chkDX17.Checked) Then GoTo Cont0
            If (Band = 21 And chkDX15.Checked) Then GoTo Cont0
            If (Band = 24 And chkDX12.Checked) Then GoTo Cont0
            If (Band = 28 Or Band = 29) And chkDX10.Checked Then GoTo Cont0
            If (Band > 49 And Band < 55 And chkDX6.Checked) Then GoTo Cont0
            If (Band > 143 And Band < 148 And chkDX2.Checked) Then GoTo Cont0
            If (Band > 221 And Band < 226 And chkDX220.Checked) Then GoTo Cont0
            If (Band > 419 And Band < 451 And chkDX440.Checked) Then GoTo Cont0
            ' A filtered spot with no line feed after it, or one ending at the last character,
            ' ends the call with only a refresh. Otherwise the next line is tested, and text that
            ' is not a spot falls through to Cont0 and is shown.
            If InStr(str, vbLf) = 0 Or InStr(str, vbLf) = str.Length Then GoTo Cont1
            str = Mid(str, InStr(str, vbLf) + 1)
            GoTo NextSpot

        End If
Cont0:
        ' Text over 31 characters goes through the wrapping scan. Shorter text is only split at
        ' line breaks.
        If str.Length > inMaxLen Then
            stmp = ""
            For From = 0 To (str.Length - 1)
nxtline:
                ' Scans up to 31 characters starting after offset From. Reaching the end of str
                ' jumps to nxt1 to flush what is left.
                For g = 1 To inMaxLen
                    If From + g > str.Length Then GoTo nxt1
                    stmp2 = Mid(str, From + g, 1)
                    ' A CR or LF ends a list line unless the line is blank. A CR can add a spacer
                    ' line when mnuDXClstrAddWhiteSpace is checked. The scan then restarts just
                    ' past the break.
                    If stmp2 = vbCr OrElse stmp2 = vbLf Then
                        If stmp <> " " And Trim(stmp) <> "" Then
                            lstLog.Items.Add(stmp)
                            Save2DXLog(stmp, True)
                            If Mid(str, From + g, 1) = vbCr And mnuDXClstrAddWhiteSpace.Checked Then
                                lstLog.Items.Add(" ")
                                Save2DXLog(" ", True)
                            End If
                        End If
                        stmp = ""
                        From = From + g
                        GoTo nxtline
                    ElseIf stmp2 = " " Then
                        Try
                            ' A space is dropped only when stmp already ends in two spaces, so a
                            ' run of spaces collapses to two. On an empty or one-character stmp,
                            ' Mid throws, and the Catch keeps the space.
                            If Mid(stmp, stmp.Length - 1, 2) <> "  " Then GoTo nxt2
                        Catch
                            GoTo nxt2
                        End Try
                        Continue For
                    End If
nxt2:
                    stmp = stmp & Mid(str, From + g, 1)
                    If stmp.Length >= inMaxLen Then
                        If stmp <> " " And Trim(stmp) <> "" Then
                            lstLog.Items.Add(stmp)
                            Save2DXLog(stmp, True)
                        End If
                        ' Each wrapped continuation starts with one space. The spot-selection code
                        ' below relies on that leading space.
                        stmp = " "
                        From = From + g
                        GoTo nxtline
                    End If
                Next
                ' After a full scan, g is 32, so From gains 30 here and 1 from Next. A scan from 0
                ' covers characters 1 to 31, and the next covers 32 to 62.
                From = From + g - 2
            Next
nxt1:
            If Trim(stmp) <> "" Then
                lstLog.Items.Add(stmp)
                Save2DXLog(stmp, True)
            End If
        Else
            stmp = ""
            For i = 1 To str.Length
                stmp2 = Mid(str, i, 1)
                If stmp2 = vbCr OrElse stmp2 = vbLf Then
                    ' Each line break ends a list line.
                    If stmp <> "" Then lstLog.Items.Add(stmp) : Save2DXLog(stmp, True) : stmp = ""
                    If Mid(str, i, 1) = vbCr And mnuDXClstrAddWhiteSpace.Checked Then
                        lstLog.Items.Add(" ")
                        Save2DXLog(" ", True)
                    End If
                ElseIf stmp2 = " " Then
                    ' A space is appended only when stmp already holds at least two characters and
                    ' does not end in two spaces.
                    If stmp.Length > 1 AndAlso Mid(stmp, stmp.Length - 1, 2) <> "  " Then
                        stmp = stmp & " "
                    End If
                Else
                    stmp = stmp & Mid(str, i, 1)
                End If
            Next
            If stmp <> "" Then
                lstLog.Items.Add(stmp)
                Save2DXLog(stmp, True)
            End If
        End If
        Try
            ' Searches back from the newest item to just after the current selection. A selection
            ' of -1 means every item is searched. The newest "DX DE" line longer than 20
            ' characters enables the spot menus, counts toward the limit and is selected. Errors
            ' in the search are swallowed.
            For i = lstLog.Items.Count - 1 To lstLog.SelectedIndex + 1 Step -1
                stmp = UCase(lstLog.GetItemText(lstLog.Items(i)))
                If stmp.Length > 20 Then
                    If Mid(stmp, 1, 5) = "DX DE" Then
                        mnuDXClstrSave2Log.Enabled = True
                        mnuDXAutoCallLookup.Enabled = True
                        If Trim(regKey) = "" Then
                            DemocsOut = DemocsOut + 1
                        Else
                            DemocsOut = 0 'registered
                        End If

                        lstLog.SelectedIndex = i
                        If lstLog.SelectedIndex < lstLog.Items.Count - 2 Then
                            ' If the next item, or the one after it, starts with a space, it is a
                            ' wrapped continuation. That item is selected briefly and then the
                            ' spot line is selected again.
                            If Mid(lstLog.GetItemText(lstLog.Items(lstLog.SelectedIndex + 1)), 1, 1) = " " Then
                                lstLog.SelectedIndex = i + 1
                                lstLog.SelectedIndex = i
                            End If
                        End If
                        If lstLog.SelectedIndex < lstLog.Items.Count - 3 Then
                            If Mid(lstLog.GetItemText(lstLog.Items(lstLog.SelectedIndex + 2)), 1, 1) = " " Then
                                lstLog.SelectedIndex = i + 2
                                lstLog.SelectedIndex = i
                            End If
                        End If

                        Exit For
                    End If
                End If
            Next
        Catch
        End Try
        ' The spot's index is saved and the last item selected. The spot stays selected only when
        ' chkDXClstrScan4DX is checked. Otherwise the last item stays selected, and the next
        ' search starts after it.
        i = lstLog.SelectedIndex
        lstLog.SelectedIndex = lstLog.Items.Count - 1
        If chkDXClstrScan4DX.Checked Then lstLog.SelectedIndex = i
Cont1:
        lstLog.Refresh()
' Reached directly when nothing was received, so the list is not refreshed then.
TimerSend:
        lstLog.ValueMember = ""
    End Sub

End Class
