Option Strict Off
Option Explicit On
Imports SerialNET
Imports System.Net
Imports System.Net.Sockets
Partial Public Class CTR
	Inherits System.Windows.Forms.Form
	
	Private  Sub mnuSMtrStop_Click( sender As Object,  e As EventArgs) Handles mnuSMtrStop.Click
		'CLEAR OUT SCAN NOTE AREA
		lblNotes.Text = ""
		' Selecting S-meter stop sets scan type 6 and clears every other pause, hold and stop
		' option, so only one option is checked at a time.
		If Not mnuSMtrStop.Checked Then
			inScanType = 6
			mnuSMtrStop.Checked = True
			mnuSMtr.Text = "Stop on S-Mtr>=" & CStr(inSMtrThreshold)
			SetScanNote(mnuSMtr.Text)
		Else
			'***S-MTR STOP UNCHECKED
			inScanType = 0
			mnuSMtrStop.Checked = False
			mnuSMtr.Text = "Ignore S-Mtr"
			' "&&" shows a single "&", because a lone "&" in a label marks a mnemonic.
			SetScanNote("Ignore Unsq && S-mtr")
		End If
		'UNSQ MUST BE IGNORED FOR S-MTR STOP OPTION
		mnuUnSq.Text = "Ignore Unsquelch"
		'Set others false
		mnuSMtrPause.Checked = False
		mnuSMtrHold.Checked = False
		mnuUnSqPause.Checked = False
		mnuUnSqHold.Checked = False
		mnuUnSqStop.Checked = False
		'SAVE NEW DATA
		SaveIniFile()
		
	End Sub
	
	' This sub puts a note in the Notes area and saves the value
	Private Sub SetScanNote(ByVal txt As String)
		lblNotes.Text = txt
		' stScanNote keeps the given text even when the label shows the default note in its place.
		stScanNote = txt
		If Trim(stScanNote) = "" And chkOnLine.Checked Then
			lblNotes.Text = stDefaultNote
		End If
	End Sub
	
	Private Sub mnuNewList_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuNewList.Click
		Dim boModified As Boolean
		' If boModified comes back True, the current list is left untouched.
		ChkFilesModified(boModified)
		If boModified Then Exit Sub
		grdList.Visible = False
		With freqList
			'Clear freq list and add a row for new data
			.Clear()
			' A single WWV row is seeded so the grid never starts empty.
			newRow = .NewRow
			.Rows.Add(newRow)
		End With
		With grdList
			.Item(0, 0) = "1"
			.Item(0, 1) = "WWV-5"
			.Item(0, 2) = "   5.000.000"
			.Item(0, 3) = "AM"
			.Item(0, 4) = ""
			.Item(0, 5) = ""
			.Item(0, 6) = ""
			.Item(0, 7) = ""
			.Item(0, 8) = "Display"
			.Item(0, 9) = ""
		End With
		lblListModified.Visible = False
		' The seeded list counts as unmodified.
		boListModified = False
		lblListName.Text = ""
		stListFileName = ""
		grdList.Visible = True
		
	End Sub
	
	'THIS CODE ERASES THE DX CLUSTER LOG DATA AFTER VERIFYING THE COMMAND
	Private  Sub btnDXClstrClr_Click( sender As Object,  e As EventArgs) Handles btnDXClstrClr.Click
		Dim ldlgResult As Microsoft.VisualBasic.MsgBoxResult
		Const msg As String = "Clear the DX Cluster Log?"
		
		ldlgResult = MsgBox(msg, MsgBoxStyle.YesNo, "Verify Clear Log")
		'If user selected No
		If ldlgResult = MsgBoxResult.No Then Exit Sub
		lstLog.Visible = False
		With lstLog.Items
			.Clear()
			' A header line is written to the log immediately after it is cleared.
			Save2DXLog(Me.Text & "   " & cboRadio.Text & " " & stRadioModel, True)
			Save2DXLog(" ", True)
		End With
		lstLog.Visible = True
		
	End Sub
	
	'Polling speed (in milliseconds) entry
	Private Sub mnuPollSpeed_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuPollSpeed.Click
		' Get poll speed value
		txtFreqInput.Text = Trim(CStr(inPollSpeed))
		' The keypad is shared; this tag tells its handler where the entered value goes.
		txtKeyPadReturnType.Text = "MNUPOLLSPEED"
		lblKeyPad.Text = "POLL SPEED (mSEC)"
		EnableKeyPad()
	End Sub
	
	'****SORTING OF THE MAIN GRID LIST
	Private Sub mnuListSortName_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuListSortName.Click
		'=================================================================
		'This is the item field number on the list display.
		'=================================================================
		SortFreqList(1) '1 means the 2nd data item on the list name
	End Sub
	'***SORT BY DISPLAY FREQUENCY
	Private Sub mnuListSortRxFreq_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuListSortRxFreq.Click
		SortFreqList(2)
	End Sub
	'***SORT BY THE MODE ON THE DISPLAY
	Private Sub mnuListSortRxMode_Click(ByVal sender As Object, ByVal e As EventArgs) Handles mnuListSortRxMode.Click
		SortFreqList(3)
	End Sub
	
	''' <summary>
	''' Bubble sort on string values that restarts from the top after every swap, so a fully
	''' reversed list of n rows takes about n² passes. The comparison is textual: frequencies only
	''' order correctly because they are right-aligned with leading spaces, as in "   5.000.000".
	''' </summary>
	Private Sub SortFreqList(ByVal col As Integer)
		'========================================================================
		'THIS SUB PASSES THE GRID COLUMN NUMBER THAT WILL BECOME THE SORTED LIST
		'========================================================================
		Dim stCur, stNext, itm As String
		Dim intCnt, j As Integer
		Dim boSwapped As Boolean
		
		grdList.Visible = False
		Do
			boSwapped = False
			' Stops at Count - 2 because each row is compared with the next one; an empty or
			' one-row list does no passes.
			For intCnt = 0 To freqList.Rows.Count - 2
				'retrieve value of row "col"
				stCur = freqList.Rows(intCnt).Item(col)
				'retrieve value of next row "col"
				stNext = freqList.Rows(intCnt + 1).Item(col)
				'Compare two entries
				If stCur > stNext Then
					'Swap if one value smaller
					For j = 1 To freqList.Columns.Count - 1
						itm = freqList.Rows(intCnt).Item(j)
						freqList.Rows(intCnt).Item(j) = freqList.Rows(intCnt + 1).Item(j)
						freqList.Rows(intCnt + 1).Item(j) = itm
					Next
					boSwapped = True
					Exit For
				End If
			Next
		Loop Until Not boSwapped
		grdList.Visible = True
		lblListModified.Visible = True
		boListModified = True
	End Sub
	
	
	Private Sub SayTxt(ByVal txt As String)
		Dim stChar As String
		Dim i As Integer
		Dim wav As New Sound
		
		'Clean up the string to remove trailing zeros
		txt = Trim(txt)
		' i and txt.Length shrink together, so Mid(txt, i, 1) is always the last character. Zeros
		' and points are dropped until no "." remains: "14.250.000" becomes "14.25" and
		' "5.000.000" becomes "5".
		For i = txt.Length To 1 Step -1
			If Mid(txt, i, 1) = "0" Or Mid(txt, i, 1) = "." Then
				txt = Mid(txt, 1, txt.Length - 1)
				If InStr(txt, ".") = 0 Then Exit For
			Else
				Exit For
			End If
		Next i
		'process the string like a zip code
		For i = 1 To txt.Length
			stChar = UCase(Mid(txt, i, 1))
			Select Case stChar
				Case "0"
					wav.Play(stRootPath & "0.wav")
				Case "1"
					wav.Play(stRootPath & "1.wav")
				Case "2"
					wav.Play(stRootPath & "2.wav")
				Case "3"
					wav.Play(stRootPath & "3.wav")
				Case "4"
					wav.Play(stRootPath & "4.wav")
				Case "5"
					wav.Play(stRootPath & "5.wav")
				Case "6"
					wav.Play(stRootPath & "6.wav")
				Case "7"
					wav.Play(stRootPath & "7.wav")
				Case "8"
					wav.Play(stRootPath & "8.wav")
				Case "9"
					wav.Play(stRootPath & "9.wav")
				Case "."
					wav.Play(stRootPath & "Point.wav")
				Case "-"
					wav.Play(stRootPath & "Dash.wav")
				Case "/"
					wav.Play(stRootPath & "Stroke.wav")
				Case Else
					'This part of code is for modes
					Select Case UCase(txt)
						Case "LSB"
							wav.Play(stRootPath & "LSB.wav")
							Exit For
						Case "USB"
							wav.Play(stRootPath & "USB.wav")
							Exit For
						Case "CW"
							wav.Play(stRootPath & "CW.wav")
							Exit For
						Case "CWN"
							wav.Play(stRootPath & "CW-N.wav")
							Exit For
						Case "CWR"
							wav.Play(stRootPath & "CW-R.wav")
							Exit For
						Case "CWRN"
							wav.Play(stRootPath & "CW-RN.wav")
							Exit For
						Case "AM"
							wav.Play(stRootPath & "AM.wav")
							Exit For
						Case "FM"
							wav.Play(stRootPath & "FM.wav")
							Exit For
						Case "PKT"
							wav.Play(stRootPath & "PACKET.wav")
							Exit For
						Case "DIG"
							wav.Play(stRootPath & "DIGITAL.wav")
							Exit For
						Case "RTTY"
							wav.Play(stRootPath & "RTTY.wav")
							Exit For
						Case "RTTYR"
							wav.Play(stRootPath & "RTTY-R.wav")
							Exit For
						Case "FSK"
							wav.Play(stRootPath & "FSK.wav")
							Exit For
						Case "WELCOME"
							wav.Play(stRootPath & "WELCOME.wav")
							Exit For
						Case "PAUSE"
							wav.Play(stRootPath & "Pause.wav")
							Exit For
						Case Else
							' If the string is not a mode name, letters are spelled one clip each
							' and any other character plays a pause.
							Select Case stChar
								Case "A", "B", "C", "D", "E", "F", "G", "H", "I", "J", "K", "L", "M", "N", "O", "P", "Q", "R", "S", "T", "U", "V", "W", "X", "Y", "Z"
									wav.Play(stRootPath & stChar & ".wav")
								Case Else
									wav.Play(stRootPath & "Pause.wav")
							End Select
					End Select
			End Select
		Next i
	End Sub
	
	Private  Sub btnPlayWav_Click( sender As Object,  e As EventArgs) Handles btnPlayWav.Click
		PlayFreqMode()
	End Sub
	
	Public Sub PlayFreqMode()
		With btnPlayWav
			.Text = "PLAY"
			.BackColor = Color.Red
			.ForeColor = Color.White
			' Refresh repaints now, before the clips play on this same thread.
			.Refresh()
		End With
		If txtFreqScroll.Visible Then
			SayTxt(txtFreqScroll.Text)
		Else
			SayTxt(txtFreq.Text)
		End If
		SayTxt("PAUSE")
		SayTxt(cboMode.Text)
		With btnPlayWav
			.Text = "Play"
			.BackColor = Color.Yellow
			.ForeColor = Color.Black
			.Refresh()
		End With
	End Sub
	
	Private Sub RadioSocConnect(ByVal server As String, ByVal port As Integer)
		' Function to connect to serial port over TCP/IP (RS232)
		Dim ipAddr As IPAddress
		Dim hostEntry As IPHostEntry = Nothing
		Dim stLANError As String
		Try
			Dim ipEndPt As IPEndPoint
			Dim socRadioTmp As Socket
			'Get IP address from string
			Try
				'Try to parse the address directly. If that fails, try to
				'resolve the address as a hostname
				ipAddr = IPAddress.Parse(server)
			Catch
				Try
					' Falls back to DNS and uses the first address returned.
					hostEntry = Dns.GetHostByName(server)
					ipAddr = hostEntry.AddressList(0)
				Catch
					'If this fails then fail
					Dim stMsg As String
					stMsg = "Unable to resolve address " & server
					stMsg = stMsg & vbCr & vbCr
					stMsg = stMsg & "Click and hold this entry on the " & _
					"list to edit it."
					MsgBox(stMsg, MsgBoxStyle.OKOnly, "Address Error")
					Exit Sub
				End Try
			End Try
			
			' Create a new IPEndPoint
			ipEndPt = New IPEndPoint(ipAddr, port)
			
			' Create a new socket
			socRadioTmp = New Socket(ipEndPt.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
			
			' Connect the socket to the remote host; a failed attempt closes the new socket.
			Try
				socRadioTmp.Connect(ipEndPt)
			Catch
				socRadioTmp.Close()
				Throw
			End Try
			
			' socRadio is replaced only on a successful connect, so a failed attempt keeps the
			' previous socket.
			If socRadioTmp.Connected Then
				socRadio = socRadioTmp
				'***LOG VALID ENTRY
				If mnuRadioDiagnostics.Checked Then
					lstLog.Items.Add(">> " & Date.UtcNow)
					lstLog.Items.Add(">> Radio TCP/IP connected")
				End If
				
			End If
			
		Catch ex As SocketException
			' Log exception
			lstLog.Items.Add("SocketException caught!!!")
			stLANError = ex.Message()
			' The message is split into 30-character lines, with the remainder after 60 on a third
			' line.
			lstLog.Items.Add("->" & Mid(stLANError, 1, 30))
			If stLANError.Length > 30 Then
				lstLog.Items.Add("->" & Mid(stLANError, 31, 30))
			End If
			If stLANError.Length > 60 Then
				lstLog.Items.Add("->" & Mid(stLANError, 61, stLANError.Length))
			End If
			lstLog.SelectedIndex = lstLog.Items.Count - 1
			lstLog.Refresh()
		Catch ex As Exception
			' Log exception
			lstLog.Items.Add("Exception caught!!!")
			stLANError = ex.Message()
			lstLog.Items.Add("->" & Mid(stLANError, 1, 30))
			If stLANError.Length > 30 Then
				lstLog.Items.Add("->" & Mid(stLANError, 31, 30))
			End If
			If stLANError.Length > 60 Then
				lstLog.Items.Add("->" & Mid(stLANError, 61, stLANError.Length))
			End If
			lstLog.SelectedIndex = lstLog.Items.Count - 1
			lstLog.Refresh()
		End Try
	End Sub
	
	Private Sub RadioSocTxRx(ByVal cmd() As Byte, ByVal tx As Boolean)
		' Function to transmit and receiving data over TCP/IP (RS232)
		Dim data(255) As Byte
		Dim i, bytesRead As Integer
		Dim stTmp As String
		Dim boSent As Boolean = True
		' boRadioSocBusy guards against re-entry while a receive is in progress, for example from a
		' timer firing again.
		If boRadioSocBusy Then Exit Sub ' Function already called
		boRadioSocBusy = True
		'transmit cmd
		If tx Then
			Try
				socRadio.Send(cmd)
			Catch
				boSent = False
			End Try
		End If
		If boSent Then
			Try
				If socRadio.Available > 0 And socRadio.Connected Then
					' Reads only what is already buffered, at most the 256-byte buffer, so a
					' reply can arrive over several calls and is accumulated in stRxBuff.
					bytesRead = socRadio.Receive(data, Math.Min(socRadio.Available, data.Length), 0)
					If bytesRead > 0 And inExpectedRx > 0 Then
						Select Case cboRadio.SelectedIndex
							Case inYaesu
								'Convert the Ack bytes to a string
								For i = 0 To bytesRead - 1
									' Yaesu replies are binary, so each byte is stored as two hex
									' characters and the buffer length counts characters, not
									' bytes.
									stTmp = Hex(data(i))
									If Len(stTmp) < 2 Then stTmp = "0" & stTmp
									stRxBuff = stRxBuff & stTmp
								Next
							Case inKen, inElecraft, inIcom
								For i = 0 To bytesRead - 1
									stTmp = Chr(data(i))
									' The first two characters must match StartTrigger; anything
									' before a valid start is discarded to resync on the next
									' frame.
									If stRxBuff.Length = 0 Then
										If stTmp = Mid(SerialPort.StartTrigger, 1, 1) Then
											stRxBuff = stRxBuff & stTmp
										End If
									ElseIf stRxBuff.Length = 1 Then
										If stTmp = Mid(SerialPort.StartTrigger, 2, 1) Then
											stRxBuff = stRxBuff & stTmp
										End If
									Else
										stRxBuff = stRxBuff & stTmp
										If stTmp = stEndTrigger Then
											' A reply one character short of inExpectedRx is also
											' accepted; any other length ending in the end trigger
											' is thrown away.
											If stRxBuff.Length = inExpectedRx Or stRxBuff.Length = inExpectedRx - 1 Then
												Exit For 'all done
											Else
												stRxBuff = ""       ' Invalid response
											End If
										ElseIf stTmp = "?" And (cboRadio.SelectedIndex = inKen Or cboRadio.SelectedIndex = inElecraft) Then
											'THE KENWOOD GETS CONFUSED AT TIMES
											'LETS TREAT THIS AS AN ERROR OR GARBAGE AND DUMP IT
											stRxBuff = ""
										End If
									End If
								Next
						End Select
						If (stRxBuff.Length = inExpectedRx Or stRxBuff.Length = inExpectedRx - 1) And inExpectedRx > 0 Then
							' Leaves the partial buffer in place so later reads can complete it.
							If stEndTrigger <> "" And Mid(stRxBuff, stRxBuff.Length, 1) <> stEndTrigger Then Exit Try
							' A complete response (or most of one) has been received so
							' send the response to the appropriate place for decoding
							boRadioSocBusy = False
							DecodeRxData1()
						End If
						' With no reply type pending, the buffer is reset and polling resumes in
						' place of the timeout timer.
						If stRxType = "" Then
							stRxBuff = ""
							inExpectedRx = 0
							boTimeout = True
							tmrTimeout.Enabled = False
							tmrPoll.Enabled = True
						End If
					End If
				End If
			Catch
			End Try
		End If
		boRadioSocBusy = False
		If Not socRadio.Connected Then
			RadioTCPIPConn(False)
		End If
	End Sub
	' CONNECTING TO THE DX CLUSTER VIA TELNET
	Private Sub DXSocConnect(ByVal server As String, ByVal port As Integer)
		'Function to connect to the DX cluster over TCP/IP
		Dim ipAddr As IPAddress
		Dim hostEntry As IPHostEntry
		Dim stLANError As String
		server = Trim(server)
		Try
			Dim ipEndPt As IPEndPoint
			Dim socDXTmp As Socket
			'Get IP address from string
			Try
				'Try to parse the address directly. If that fails, try to
				'resolve the address as a hostname
				ipAddr = IPAddress.Parse(server)
			Catch
				Try
					hostEntry = Dns.GetHostByName(server)
					ipAddr = hostEntry.AddressList(0)
				Catch
					'If this fails then fail
					Dim stMsg As String
					stMsg = "Unable to resolve address " & server
					stMsg = stMsg & vbCr & vbCr
					stMsg = stMsg & "Click and hold this entry on the " & _
					"list to edit it."
					MsgBox(stMsg, MsgBoxStyle.OKOnly, "Address Error")
					lstLog.ValueMember = ""
					Exit Sub
				End Try
			End Try
			' Create a new IPEndPoint
			ipEndPt = New IPEndPoint(ipAddr, port)
			' Create a new socket
			socDXTmp = New Socket(ipEndPt.AddressFamily, SocketType.Stream, ProtocolType.Tcp)
			' ValueMember marks a cluster connect in progress and is cleared again on every exit
			' path.
			lstLog.ValueMember = "DXSOCCONNECT"
			' Connect the socket to the remote host; a failed attempt closes the new socket.
			Try
				socDXTmp.Connect(ipEndPt)
			Catch
				socDXTmp.Close()
				Throw
			End Try
			If socDXTmp.Connected Then
				socDX = socDXTmp
				'***LOG VALID ENTRY
				lstLog.Items.Add(">> " & Date.UtcNow)
				lstLog.Items.Add(">> Telnet session connected")
			End If
		Catch ex As SocketException
			'Log exception
			lstLog.Items.Add("SocketException caught!!!")
			stLANError = ex.Message()
			lstLog.Items.Add("->" & Mid(stLANError, 1, 30))
			If stLANError.Length > 30 Then
				lstLog.Items.Add("->" & Mid(stLANError, 31, 30))
			End If
			If stLANError.Length > 60 Then
				lstLog.Items.Add("->" & Mid(stLANError, 61, stLANError.Length))
			End If
			lstLog.SelectedIndex = lstLog.Items.Count - 1
			lstLog.Refresh()
			' A failed connect ends a DX cluster scan, which would otherwise wait on a dead
			' socket.
			If cboScanType.SelectedIndex = inScanDXClstr Then SetScanMode(False)
		Catch ex As Exception
			'Log exception
			lstLog.Items.Add("Exception caught!!!")
			stLANError = ex.Message()
			lstLog.Items.Add("->" & Mid(stLANError, 1, 30))
			If stLANError.Length > 30 Then
				lstLog.Items.Add("->" & Mid(stLANError, 31, 30))
			End If
			If stLANError.Length > 60 Then
				lstLog.Items.Add("->" & Mid(stLANError, 61, stLANError.Length))
			End If
			lstLog.SelectedIndex = lstLog.Items.Count - 1
			lstLog.Refresh()
			If cboScanType.SelectedIndex = inScanDXClstr Then SetScanMode(False)
		End Try
		lstLog.ValueMember = ""
	End Sub
	' TCP/IP counterpart of OpenComPort (True) and CloseComPort (False) for the radio link.
	Private Sub RadioTCPIPConn(ByVal state As Boolean)
		If state Then
			RadioSocConnect(stHostAdrs, CInt(Val(stHostPort)))
			state = Not socRadio Is Nothing AndAlso socRadio.Connected
			tmrSocRadio.Enabled = state
			SetCtrlState(state)
			If state Then
				stDefaultNote = "On-line: " & stHostAdrs & ":" & stHostPort
				lblNotes.Text = stDefaultNote
			End If
			stRxType = ""
			tmrTimeout.Enabled = False
		Else
			Try
				If socRadio.Connected Then
					CloseRadio()
				ElseIf tmrSocRadio.Enabled And mnuRadioDiagnostics.Checked And lstLog.ValueMember <> "TMRSOCRADIO" Then
					' The link went down while on-line (the far end went away, found by RadioSocTxRx):
					' logged as tmrSocRadio_Tick logs it.
					lstLog.Items.Add(">> " & Date.UtcNow)
					lstLog.Items.Add(">> Radio TCP/IP disconnected")
					lstLog.SelectedIndex = lstLog.Items.Count - 1
				End If
				DisablePolling()
				boKeyXOff = False
				tmrSocRadio.Enabled = False
				socRadio.Close()
			Catch
			End Try
			SetCtrlState(False)
		End If
		SaveIniFile()
	End Sub
	' Connects to (True) or leaves (False) the DX cluster chosen in cboDXClstrAdrs ("host:port").
	Private Sub DXClstrConn(ByVal state As Boolean)
		Dim stAdrs() As String = Split(Trim(cboDXClstrAdrs.Text) & ":23", ":")
		If state Then
			DXSocConnect(stAdrs(0), CInt(Val(stAdrs(1))))
			state = Not socDX Is Nothing AndAlso socDX.Connected
		Else
			Try
				socDX.Close()
			Catch
			End Try
		End If
		tmrSocDX.Enabled = state
		btnDXClstrTx.Enabled = state
	End Sub
	'***********************************************************************
	Private Sub btnDXClstrConn_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnDXClstrConn.Click
		DXClstrConn(True)
	End Sub
	
	Private  Sub btnDXClstrTx_Click( sender As Object,  e As EventArgs) Handles btnDXClstrTx.Click
		Try
			' Accessing socDX before any connect throws, and the empty Catch ignores it.
			If socDX.Connected Then
				DXSocTxRx(Me.txtDXClstrTxData.Text)
			End If
		Catch
		End Try
		inpPanel.Enabled = False
		
	End Sub
End Class
