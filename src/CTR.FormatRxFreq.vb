' Decodes one reply string from the connected radio into a 12-character frequency text such as "
' 14.250.000" plus a mode code, then pushes both into the form. The reply layout depends on the
' selected radio family and, for Yaesu, on the model: some models send big-endian hex bytes that
' are scaled to hertz, some send digit pairs spliced into a dotted layout, and Icom sends BCD
' bytes least significant first. All decode paths meet at ValidateNewFreq, which matches the
' frequency against the memory grid, updates labels and notes, selects the band and stores
' frequency and mode in the per-band VFO arrays. The mode combo and FM tone and offset controls
' are rewritten only when chkUseCBOMode is checked or boInitialCall is set; otherwise ChkBandPlan
' is called.
Option Strict Off
Option Explicit On

Imports System.IO.Ports
Imports System.Data.SqlTypes
Imports System.ComponentModel
Imports System.Threading.Thread
Imports System.Data.SqlClient
Imports Microsoft.VisualBasic
Imports Microsoft.Win32

Partial Public Class CTR
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' The labels act as exits. FormatRxFreqDone skips every update, and ValidateNewFreq receives a
	''' finished NewFreq. Icom mode-only replies take SkipDecodeFreq, so only the mode controls
	''' change. FormatRxFreqExit bypasses the hiding of FM controls at Match1.
	''' </summary>
	Sub FormatRxFreq(ByVal stReply As String)
		Dim NewFreq As String
		Dim lgFreq As Long
		Dim stLeadChar As String
		Dim lastFreq As String
		Dim LastMode As String
		Dim strData1 As String
		Dim strData2 As String
		Dim strData3 As String
		Dim strData4 As String
		Dim strMode As String
		Dim inYaesuByte As Integer
		Dim tempFreq1 As Single
		Dim tempMemName As String
		Dim inMyIndex As Integer
		Dim tempMemNote As String

		' The old frequency and mode are captured before any control changes, so later steps can
		' tell whether this reply changed them.
		lastFreq = txtFreq.Text
		LastMode = cboMode.Text

		Select Case cboRadio.SelectedIndex
			Case inYaesu
				' stLeadChar is the leading char of the common format. It is blank for the 757 and
				' 817-family replies.
				stLeadChar = " "
				Select Case cboModel.SelectedIndex
					Case inYaesu100
						' FT-100 reply: the hex pairs at chars 3-10 form a big-endian count that
						' is divided by 0.8. For example, "00","0F","42","40" is 1,000,000 and
						' becomes 1,250,000.
						If stReply.Length = 64 Then
							strData1 = Mid(stReply, 3, 2)
							strData2 = Mid(stReply, 5, 2)
							strData3 = Mid(stReply, 7, 2)
							strData4 = Mid(stReply, 9, 2)
							strMode = Mid(stReply, 12, 1)
							inMyIndex = CType("&h" & strData1, Integer)
							lgFreq = inMyIndex * 16777216

							inMyIndex = CType("&h" & strData2, Integer)
							lgFreq += inMyIndex * 65536

							inMyIndex = CType("&h" & strData3, Integer)
							lgFreq += inMyIndex * 256

							inMyIndex = CType("&h" & strData4, Integer)
							lgFreq += inMyIndex
							lgFreq = CInt(lgFreq / 0.8)

							' The jump to ValidateNewFreq skips the digit-splicing conversion
							' below, which doesn't fit this binary layout.
							NewFreq = CType(lgFreq, String)
							FormatFreq(NewFreq)

							Save2DXLog("DATA=" & strData1 & " " & strData2 & " " & strData3 & " " & strData4 & " Mode=" & strMode, False)
							Save2DXLog("DECODE FREQ=" & NewFreq, False)
							Save2DXLog(" ", False)
							GoTo ValidateNewFreq
						End If
					Case inYaesu757
						If stReply.Length = 150 Then
							' The 757 pairs are read from char 17 down to char 11, so the most
							' significant pair lands in strData1 for the shared conversion.
							strData1 = Mid(stReply, 17, 2)
							strData2 = Mid(stReply, 15, 2)
							strData3 = Mid(stReply, 13, 2)
							strData4 = Mid(stReply, 11, 2)
							strMode = Mid(stReply, 20, 1)
							lblNarrow.Visible = False
						Else
							GoTo FormatRxFreqDone
						End If
					Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
						' 817-family reply: four digit pairs come first. A flag at char 9 equal to
						' "8" marks narrow, and char 10 holds the mode code.
						If stReply.Length = 10 Then
							strData1 = Mid(stReply, 1, 2)
							strData2 = Mid(stReply, 3, 2)
							strData3 = Mid(stReply, 5, 2)
							strData4 = Mid(stReply, 7, 2)
							strMode = Mid(stReply, 10, 1)
							If Mid(stReply, 9, 1) = "8" Then
								lblNarrow.Visible = True
							Else
								lblNarrow.Visible = False
							End If
						Else
							GoTo FormatRxFreqDone
						End If
					Case inYaesu890
						' FT-890 reply: three big-endian hex bytes count in units of 10 Hz. For
						' example, "15","BE","68" is 1,425,000, and multiplying by 10 gives
						' 14,250,000.
						If stReply.Length = 36 Then
							strData1 = Mid(stReply, 3, 2)
							strData2 = Mid(stReply, 5, 2)
							strData3 = Mid(stReply, 7, 2)
							strData4 = Mid(stReply, 15, 2)
							Try
								' The byte at chars 15-16 sets the tone list position plus one. A
								' bad value or an out-of-range index is swallowed, and the tone
								' stays as it was.
								cboTone.SelectedIndex = CType("&h" & strData4, Integer) + 1
							Catch ex As Exception
							End Try
							' strData4 is reused for the flag byte at chars 17-18, whose narrow
							' bits the CW and AM cases test further down.
							strData4 = Mid(stReply, 17, 2)
							strMode = Mid(stReply, 14, 1)
							lblNarrow.Visible = False

							inMyIndex = CType("&h" & strData1, Integer)
							lgFreq = inMyIndex * 65536

							inMyIndex = CType("&h" & strData2, Integer)
							lgFreq += inMyIndex * 256

							inMyIndex = CType("&h" & strData3, Integer)
							lgFreq += inMyIndex
							lgFreq = lgFreq * 10

							NewFreq = CType(lgFreq, String)
							FormatFreq(NewFreq)

							Save2DXLog("DATA=" & strData1 & " " & strData2 & " " & strData3 & " Tone=" & strData4 & " Mode=" & strMode, False)
							Save2DXLog("DECODE FREQ=" & NewFreq, False)
							Save2DXLog(" ", False)
							GoTo ValidateNewFreq
						Else
							GoTo FormatRxFreqDone
						End If
					Case inYaesu1000
						' FT-1000 reply: same layout as the FT-100 but divided by 1.6, so
						' 1,000,000 becomes 625,000. The mode field is two hex characters, and
						' only its low three bits are decoded later.
						If stReply.Length = 64 Then
							strData1 = Mid(stReply, 3, 2)
							strData2 = Mid(stReply, 5, 2)
							strData3 = Mid(stReply, 7, 2)
							strData4 = Mid(stReply, 9, 2)
							strMode = Mid(stReply, 15, 2)	'DEVIATION
							inMyIndex = CType("&h" & strData1, Integer)
							lgFreq = inMyIndex * 16777216

							inMyIndex = CType("&h" & strData2, Integer)
							lgFreq += inMyIndex * 65536

							inMyIndex = CType("&h" & strData3, Integer)
							lgFreq += inMyIndex * 256

							inMyIndex = CType("&h" & strData4, Integer)
							lgFreq += inMyIndex
							lgFreq = CInt(lgFreq / 1.6)

							NewFreq = CType(lgFreq, String)
							FormatFreq(NewFreq)

							Save2DXLog("DATA=" & strData1 & " " & strData2 & " " & strData3 & " " & strData4 & " Mode=" & strMode, False)
							Save2DXLog("DECODE FREQ=" & NewFreq, False)
							Save2DXLog(" ", False)
							GoTo ValidateNewFreq
						Else
							Save2DXLog(">>BAD RX: LEN=" & stReply.Length, False)
							GoTo FormatRxFreqDone
						End If
				End Select
			Case inKen, inElecraft
				' A Kenwood or Elecraft reply needs at least 14 characters so that chars 4-13
				' exist. A zero lead digit at char 4 is shown as a space.
				If stReply.Length > 13 Then
					stLeadChar = Mid(stReply, 4, 1)
					If stLeadChar = "0" Then stLeadChar = " "
					strData1 = Mid(stReply, 5, 2)	'100-MHz & 10-MHz digits
					strData2 = Mid(stReply, 7, 2)	'1-MHz & 100-kHz digits
					strData3 = Mid(stReply, 9, 2)	'10-kHz & 1-kHz digits
					strData4 = Mid(stReply, 11, 3)
					' When no mode is present, strMode stays empty. An empty code later leaves
					' both the mode combo and the stored VFO modes unchanged.
					If stReply.Length = 38 Then
						strMode = Mid(stReply, 30, 1)
					Else
						strMode = ""
					End If
				Else
					GoTo FormatRxFreqDone
				End If

			Case inIcom
				'Get Mode
				tempMemName = Mid(stReply, 5, 1)
				If tempMemName = Chr(4) Then
					'Mode
					If stReply.Length = 7 Or stReply.Length = 8 Then
						' Hex(Asc()) gives the mode byte without a leading zero, so byte 5 gives
						' "5". This matches the single-character cases in the Icom mode table
						' below.
						strMode = Hex(Asc(Mid(stReply, 6, 1)))
					Else
						GoTo FormatRxFreqDone
					End If

					'Save mode to memory
					If btnVFO.Text = "VFO-A" Then
						vfoModeA(cboBand.SelectedIndex) = strMode
						vfoBandA = cboBand.SelectedIndex
					Else
						vfoModeB(cboBand.SelectedIndex) = strMode
						vfoBandB = cboBand.SelectedIndex
					End If
					' A mode-only reply skips the frequency handling and the VFO frequency
					' storage.
					GoTo SkipDecodeFreq
				ElseIf tempMemName = Chr(3) Then
					' Each frequency byte is BCD, so Hex(Asc()) yields its two digits directly;
					' for example, &H25 gives "25". A 10-character reply has no fifth byte, so the
					' top pair is left blank.
					If stReply.Length > 9 Then
						If stReply.Length = 10 Then
							'no 1-GHz & 100-MHz byte
							strData1 = "  "
						Else
							strData1 = Hex(Asc(Mid(stReply, 10, 1)))	'1-GHz & 100-MHz digits
							' Every field is kept two characters wide so NewFreq has fixed
							' positions. Leading zeros in the top two fields become spaces, while
							' the inner fields keep their zeros.
							If Len(strData1) < 2 Then
								If strData1 = "0" Then
									strData1 = "  "
								Else
									strData1 = " " & strData1
								End If
							End If
						End If
						strData2 = Hex(Asc(Mid(stReply, 9, 1)))	'10-MHz & 1-MHz digits
						If Len(strData2) < 2 Then
							If Trim(strData1) = "" Then
								strData2 = " " & strData2
							Else
								strData2 = "0" & strData2
							End If
						End If
						strData3 = Hex(Asc(Mid(stReply, 8, 1)))	'10-kHz & 100-kHz digits
						If Len(strData3) < 2 Then strData3 = "0" & strData3
						strData4 = Hex(Asc(Mid(stReply, 7, 1)))	'1-kHz & 100-Hz digits
						If Len(strData4) < 2 Then strData4 = "0" & strData4
						strMode = Hex(Asc(Mid(stReply, 6, 1)))	'10-Hz & 1-Hz digits
						If Len(strMode) < 2 Then strMode = "0" & strMode

						' Example: bytes 00 00 25 14 00 at chars 6-10 give strMode "00", strData4
						' "00", strData3 "25", strData2 "14" and strData1 "  ". That builds
						' NewFreq "  14.250.000", with strData4 split around the second dot.
						NewFreq = strData1 & strData2 & "." & strData3 & Mid(strData4, 1, 1) & "." & Mid(strData4, 2, 1) & strMode
						GoTo ValidateNewFreq
					Else
						GoTo FormatRxFreqDone
					End If
				End If

			Case Else
		End Select

		'Convert Hex to Freq String
		If strData1 = "00" Then
			strData1 = "  "
		ElseIf Mid(strData1, 1, 1) = "0" Then
			Mid(strData1, 1, 1) = " "
		End If
		' For example, if chars 4-13 are "0014250000", stLeadChar is " " and the fields are "01", "42",
		' "50" and "000", giving "  14.250.000".
		NewFreq = stLeadChar & strData1 & Mid(strData2, 1, 1) & "." & Mid(strData2, 2, 1) & strData3 & "." & strData4

		Try
			' Parsing the first six characters, for example "  14.2" as 14.2, checks that the
			' spliced text is numeric. A failure skips the rest of the method.
			tempFreq1 = CType(Mid(NewFreq, 1, 6), Single)
		Catch ex As Exception
			GoTo FormatRxFreqDone
		End Try

' Any text shorter than 12 characters is padded on the right with "0", giving it the width of "
' 14.250.000".
ValidateNewFreq:
		'Validate NewFreq
		If NewFreq.Length < 12 Then NewFreq = NewFreq.PadRight(12, "0")

		' Save is offered by default; a memory match below swaps it for Edit.
		btnCtrlSave.Visible = True
		btnCtrlEdit.Visible = False
		' While scanning, the memory lookup is skipped and the scan note is shown instead.
		If inScanning = 0 Then
			tempMemNote = ""
			If mnuTrackSelected.Checked Then
				' With tracking on, the selected row is tested first. Otherwise rows are searched
				' in order, and the first row whose column 2 equals the trimmed frequency wins.
				' The loop bound comes from freqList but the cells come from grdList, so both must
				' hold the same rows.
				If Trim(NewFreq) = (Trim(CType(grdList.Item(grdList.CurrentRowIndex, 2), String))) Then
					inMyIndex = grdList.CurrentRowIndex
				Else
					For inMyIndex = 0 To freqList.Rows.Count - 1
						If Trim(NewFreq) = (Trim(CType(grdList.Item(inMyIndex, 2), String))) Then
							GoTo MatchFound
						End If
					Next
					GoTo NoMatchFound
				End If
MatchFound:
				' Column 1 holds the name and column 9 the note, and the memory number shown is
				' one-based. A blank name keeps a label starting with "DX:" and otherwise resets
				' it to the default.
				tempMemName = Trim(CType(grdList.Item(inMyIndex, 1), String))
				If tempMemName.Length > 0 Then
					lblName.Text = tempMemName
				ElseIf Mid(lblName.Text, 1, 3) <> "DX:" Then
					lblName.Text = stDefaultName
				End If
				lblMem.Text = "M#" & CType(inMyIndex + 1, String)
				tempMemNote = Trim(CType(grdList.Item(inMyIndex, 9), String))
				grdList.CurrentRowIndex = inMyIndex
				btnCtrlEdit.Visible = True
				btnCtrlSave.Visible = False
			End If

NoMatchFound:
			' A memory note takes priority. Without one, a range scan shows its scan note, and an
			' unnamed, default-named or DX display has its note cleared through SetScanNote.
			If tempMemNote.Length > 0 Then
				lblNotes.Text = tempMemNote
			Else
				If cboScanType.SelectedIndex = inScanRange Then
					lblNotes.Text = stScanNote
				ElseIf lblName.Text = "" Or lblName.Text = stDefaultName Or btnCtrlScan.Text = "DX" Then
					SetScanNote("")
				End If
				' A failed search leaves inMyIndex equal to freqList.Rows.Count, which clears the
				' memory number here, and a match keeps it in range. With tracking off, inMyIndex
				' still holds 0 or the last byte decoded above for the FT-100, FT-890 or FT-1000.
				If inMyIndex >= freqList.Rows.Count Then
					lblMem.Text = ""
					If Mid(lblName.Text, 1, 3) <> "DX:" Then
						lblName.Text = stDefaultName
					End If
				End If
			End If
		Else
			lblNotes.Text = stScanNote
		End If

		' The comparison uses the padded text. Any change restarts the history timer and, during a
		' beacon scan, calls SetScanMode(False).
		If lastFreq <> NewFreq Then
			inHistoryTimer = 0
			If inScanning <> 0 And cboScanType.SelectedIndex = inScanBeacon Then SetScanMode(False)
		End If
		txtFreq.Text = NewFreq
		' The scroll box is seeded from the first frequency and hidden once it matches the live
		' one.
		If txtFreqScroll.Text.Length = 0 Then txtFreqScroll.Text = txtFreq.Text
		If txtFreq.Text = txtFreqScroll.Text Then txtFreqScroll.Visible = False

		' SelectBand runs before the per-band saves below, which index the VFO arrays with
		' cboBand.SelectedIndex.
		SelectBand(NewFreq)

		'SAVE MODE
		Select Case btnVFO.Text
			Case "VFO-A"
				vfoFreqA(cboBand.SelectedIndex) = NewFreq
				' Yaesu codes are stored as their hex value, so "C" becomes 12. Kenwood and
				' Elecraft store the character code, so "2" becomes 50. Icom modes come from their
				' own mode reply instead.
				Select Case cboRadio.SelectedIndex
					Case inYaesu
						inYaesuByte = CType("&h" & strMode, Integer)
						vfoModeA(cboBand.SelectedIndex) = inYaesuByte
					Case inKen, inElecraft
						If strMode <> "" Then
							vfoModeA(cboBand.SelectedIndex) = Asc(strMode)
						End If
					Case inIcom
				End Select
				vfoBandA = cboBand.SelectedIndex
			Case "VFO-B"
				' Same storage rules as for VFO-A, applied to the VFO-B arrays.
				vfoFreqB(cboBand.SelectedIndex) = NewFreq
				Select Case cboRadio.SelectedIndex
					Case inYaesu
						inYaesuByte = CType("&h" & strMode, Integer)
						vfoModeB(cboBand.SelectedIndex) = inYaesuByte
					Case inKen, inElecraft
						If strMode <> "" Then
							vfoModeB(cboBand.SelectedIndex) = Asc(strMode)
						End If
					Case inIcom
				End Select
				vfoBandB = cboBand.SelectedIndex
			Case Else
		End Select
SkipDecodeFreq:
		If chkUseCBOMode.Checked = True Or boInitialCall = True Then
			' ValueMember holds "FormatRxFreq" while the controls below change. It is reset to ""
			' at FormatRxFreqExit, which every path out of this branch reaches.
			cboBand.ValueMember = "FormatRxFreq"
			Select Case cboRadio.SelectedIndex
				Case inYaesu
					Select Case cboModel.SelectedIndex
						Case inYaesu100
							Select Case strMode
								Case "0"	'LSB
									cboMode.Text = "LSB"
									cboMode.SelectedIndex = 0
								Case "1"	'USB
									cboMode.Text = "USB"
									cboMode.SelectedIndex = 1
								Case "2"	'CW
									cboMode.Text = "CW"
									cboMode.SelectedIndex = 2
								Case "3"	'CWR
									cboMode.Text = "CWr"
									cboMode.SelectedIndex = 3
								Case "4"	'AM
									cboMode.Text = "AM"
									cboMode.SelectedIndex = 4
								Case "5"	'DIG
									cboMode.Text = "Dig"
									cboMode.SelectedIndex = 5
								' Code "6" shows the tone controls for the chosen tone type (0
								' none, 1-2 tone, 3 DCS) and exits. Code "7" is shown as FM but
								' falls through to Match1, which hides those controls.
								Case "6", "7"	'FM
									cboMode.Text = "FM"
									cboMode.SelectedIndex = 6
									Select Case cboMode.SelectedIndex
										Case 6
											If strMode <> "7" Then
												cboToneType.Visible = True
												Select Case cboToneType.SelectedIndex
													Case 0
														cboTone.Visible = False
														cboDCS.Visible = False
													Case 1, 2
														cboTone.Visible = True
														cboDCS.Visible = False
													Case 3
														cboTone.Visible = False
														cboDCS.Visible = True
												End Select
												txtTxOffset.Visible = False
												lblTxOffset.Visible = False
												GoTo FormatRxFreqExit
											End If

									End Select
							End Select
						Case inYaesu757
							Select Case strMode
								Case "0"	'LSB
									cboMode.Text = "LSB"
									cboMode.SelectedIndex = 0
								Case "1"	'USB
									cboMode.Text = "USB"
									cboMode.SelectedIndex = 1
								Case "2"	'CW
									cboMode.Text = "CW"
									cboMode.SelectedIndex = 2
								Case "3"	'CWN
									cboMode.Text = "CWn"
									cboMode.SelectedIndex = 3
								Case "4"	'AM
									cboMode.Text = "AM"
									cboMode.SelectedIndex = 4
								Case "5"	'FM
									cboMode.Text = "FM"
									cboMode.SelectedIndex = 5
							End Select
							cboToneType.Visible = False
							cboTone.Visible = False
							cboDCS.Visible = False
							txtTxOffset.Visible = False
							lblTxOffset.Visible = False
						Case inYaesu817, inYaesu857, inYaesu897
							Select Case strMode
								Case "0"	'LSB
									cboMode.Text = "LSB"
									cboMode.SelectedIndex = 0
								Case "1"	'USB
									cboMode.Text = "USB"
									cboMode.SelectedIndex = 1
								Case "2"	'CW
									cboMode.Text = "CW"
									cboMode.SelectedIndex = 2
								Case "3"	'CWR
									cboMode.Text = "CWr"
									cboMode.SelectedIndex = 3
								Case "4"	'AM
									cboMode.Text = "AM"
									cboMode.SelectedIndex = 4
								' Codes "6" and "8" both show as FM. Any unlisted code leaves the
								' combo as it was.
								Case "6", "8"	'FM / FMN
									cboMode.Text = "FM"
									cboMode.SelectedIndex = 5
								Case "A"	'dig
									cboMode.Text = "Dig"
									cboMode.SelectedIndex = 6
								Case "C"	'pkt
									cboMode.Text = "Pkt"
									cboMode.SelectedIndex = 7
							End Select
' This shared FM check is also reached from the FT-847 and FT-890 branches. It compares
' upper-cased text, so a narrow "FMn" still counts as FM.
ChkFMOptions:
							Select Case UCase(cboMode.Text)
								Case "FM", "FMN"
									Try
										' FM options are hidden between 75.9 and 108 MHz; for
										' example, "  88.1" parses to 88.1 and goes to Match1. A
										' parse failure goes to Match1 as well.
										If CType(Mid(NewFreq, 1, 6), Single) > 75.9 And CType(Mid(NewFreq, 1, 6), Single) < 108 Then
											GoTo Match1
										End If
										cboToneType.Visible = True
										Select Case cboToneType.SelectedIndex
											Case 0
												cboTone.Visible = False
												cboDCS.Visible = False
											Case 1, 2
												cboTone.Visible = True
												cboDCS.Visible = False
											Case 3
												cboTone.Visible = False
												cboDCS.Visible = True
										End Select
										txtTxOffset.Visible = True
										lblTxOffset.Visible = True
									Catch
										GoTo Match1
									End Try
									GoTo FormatRxFreqExit
								Case Else
									'HIDE FM OPTIONS
									GoTo Match1
							End Select
						Case inYaesu847
							Select Case strMode
								Case "0"	'LSB
									cboMode.Text = "LSB"
									cboMode.SelectedIndex = 0
								Case "1"	'USB
									cboMode.Text = "USB"
									cboMode.SelectedIndex = 1
								Case "2"	'CW
									cboMode.Text = "CW"
									cboMode.SelectedIndex = 2
								Case "3"	'CWR
									cboMode.Text = "CWr"
									' The FT-847 uses its own combo positions for CWr, AM and FM,
									' which differ from the 817 family's.
									cboMode.SelectedIndex = 4
								Case "4"	'AM
									cboMode.Text = "AM"
									cboMode.SelectedIndex = 6
								Case "8"	'FM
									cboMode.Text = "FM"
									cboMode.SelectedIndex = 8
							End Select
							' The narrow flag from the reply appends "n" to the shown mode, so FM
							' becomes "FMn", and the flag label is then hidden.
							If lblNarrow.Visible = True Then
								cboMode.Text = cboMode.Text & "n"
								lblNarrow.Visible = False
							End If
							GoTo ChkFMOptions
						Case inYaesu890
							Select Case strMode
								Case "0"	'LSB
									cboMode.Text = "LSB"
									cboMode.SelectedIndex = 0
								Case "1"	'USB
									cboMode.Text = "USB"
									cboMode.SelectedIndex = 1
								Case "2"	'CW
									Try
										' Bit &H80 of the flag byte marks narrow CW, so "80" gives
										' CWn; bit &H40 marks narrow AM. If the byte fails to
										' parse, inYaesuByte stays 0 and the wide mode is chosen.
										inYaesuByte = CType("&h" & strData4, Integer)
									Catch
									End Try
									If (inYaesuByte And &H80) = 0 Then
										cboMode.Text = "CW"
										cboMode.SelectedIndex = 2
									Else
										cboMode.Text = "CWn"
										cboMode.SelectedIndex = 3
									End If
								Case "3"	'AM
									Try
										inYaesuByte = CType("&h" & strData4, Integer)
									Catch
									End Try
									If (inYaesuByte And &H40) = 0 Then
										cboMode.Text = "AM"
										cboMode.SelectedIndex = 4
									Else
										cboMode.Text = "AMn"
										cboMode.SelectedIndex = 5
									End If
								Case "4"	'FM
									cboMode.Text = "FM"
									cboMode.SelectedIndex = 6
							End Select
							GoTo ChkFMOptions
						Case inYaesu1000
							' Only the low three bits carry the mode. For example, "0C" gives 12
							' And 7 = 4, which is FM at position 6. A value of 7 matches no case
							' and keeps the current position.
							inYaesuByte = CType("&h" & strMode, Integer)
							inYaesuByte = inYaesuByte And 7
							Select Case inYaesuByte
								Case 0	'LSB
									cboMode.SelectedIndex = inYaesuByte
								Case 1	'USB
									cboMode.SelectedIndex = inYaesuByte
								Case 2	'CW-100Hz
									cboMode.SelectedIndex = inYaesuByte
								Case 3	'AM
									cboMode.SelectedIndex = 4
								Case 4	'FM
									cboMode.SelectedIndex = 6
								Case 5	'CW-500Hz
									cboMode.SelectedIndex = 7
								Case 6	'FSK
									cboMode.SelectedIndex = 9
							End Select
							Save2DXLog("MODESEL=" & Hex(cboMode.SelectedIndex), False)
							Select Case cboMode.SelectedIndex
								Case 6	'FM
									cboToneType.Visible = True
									cboDCS.Visible = False
									' On this model DCS stays hidden, and the tone list shows only
									' for tone type 1.
									Select Case cboToneType.SelectedIndex
										Case 1
											cboTone.Visible = True
										Case Else
											cboTone.Visible = False
									End Select
									txtTxOffset.Visible = True
									lblTxOffset.Visible = True
									GoTo FormatRxFreqExit
								Case Else
									'HIDE FM OPTIONS
									GoTo Match1
							End Select
					End Select
				Case inKen, inElecraft
					' FM exits with the tone list shown for any tone type above 0 and the Tx
					' offset hidden. An empty code matches nothing and falls through to Match1.
					Select Case strMode
						Case "1"	'LSB
							cboMode.Text = "LSB"
							cboMode.SelectedIndex = 0
						Case "2"	'USB
							cboMode.Text = "USB"
							cboMode.SelectedIndex = 1
						Case "3"	'CW
							cboMode.Text = "CW"
							cboMode.SelectedIndex = 2
						Case "4"	'FM
							cboMode.Text = "FM"
							cboMode.SelectedIndex = 4
							txtTxOffset.Visible = False
							lblTxOffset.Visible = False
							cboToneType.Visible = True
							If cboToneType.SelectedIndex > 0 Then
								cboTone.Visible = True
							Else
								cboTone.Visible = False
							End If
							GoTo FormatRxFreqExit
						Case "5"	'AM
							cboMode.Text = "AM"
							cboMode.SelectedIndex = 5
						Case "6"	'FSK
							cboMode.Text = "FSK"
							cboMode.SelectedIndex = 6
						Case "7"
							cboMode.Text = "CWr"
							cboMode.SelectedIndex = 3
					End Select

				Case inIcom
					' FM ("5" or "6") shows the offset and tone controls and exits. An unknown
					' code exits with the FM controls left as they were.
					Select Case strMode
						Case "0"	'LSB
							cboMode.Text = "LSB"
							cboMode.SelectedIndex = 0
						Case "1"	'USB
							cboMode.Text = "USB"
							cboMode.SelectedIndex = 1
						Case "2"	'AM
							cboMode.Text = "AM"
							cboMode.SelectedIndex = 2
						Case "3"	'CW
							cboMode.Text = "CW"
							cboMode.SelectedIndex = 3
						Case "4"	'RTTY
							cboMode.Text = "RTTY"
							cboMode.SelectedIndex = 4
						Case "5", "6"	'FM
							cboMode.Text = "FM"
							cboMode.SelectedIndex = 5

							txtTxOffset.Visible = True
							lblTxOffset.Visible = True
							cboToneType.Visible = True
							Select Case cboToneType.SelectedIndex
								Case 0
									cboTone.Visible = False
									cboDCS.Visible = False
								Case 1, 2
									cboTone.Visible = True
									cboDCS.Visible = False
								Case 3
									cboTone.Visible = False
									cboDCS.Visible = True
							End Select
							GoTo FormatRxFreqExit

						Case "7"	'CWR
							cboMode.Text = "CWr"
							cboMode.SelectedIndex = 7
						Case "8"	'RTTYR
							cboMode.Text = "RTTYr"
							cboMode.SelectedIndex = 8
						Case Else
							GoTo FormatRxFreqExit
					End Select
				Case Else
			End Select
' Modes that don't show FM options end here, and every tone, DCS and offset control is hidden.
Match1:
			cboTone.Visible = False
			cboDCS.Visible = False
			cboToneType.Visible = False
			txtTxOffset.Visible = False
			lblTxOffset.Visible = False
		Else
			ChkBandPlan(NewFreq)	'verify band & mode combo
		End If
FormatRxFreqExit:
		cboBand.ValueMember = ""
		' A changed mode with auto-announce on sets the history timer to its maximum. This
		' overrides the reset to 0 made on a frequency change.
		If LastMode <> cboMode.Text And mnuAutoAnnounce.Checked Then inHistoryTimer = inMaxHistoryTimer
FormatRxFreqDone:
		' Every path that doesn't throw, including early rejections, clears boInitialCall here. As
		' a result, only the first handled reply forces the mode refresh.
		boInitialCall = False
	End Sub



End Class
