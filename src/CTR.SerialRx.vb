Option Strict Off
Option Explicit On

Partial Public Class CTR
	Inherits System.Windows.Forms.Form
	
	'---------------------------------------------------------
	' OnRead event
	'---------------------------------------------------------
    Private Sub SerialPort_OnRead(ByVal Data As String) Handles SerialPort.OnRead
		
		Dim stTemp As String
		Dim i As Integer
		Dim btDataIn() As Byte = SerialNET.Port.StringToByteArray(Data)
		
        If Data.Length > 0 And _
        (inExpectedRx > 0 Or chkKeyOnLine.Checked) Then
			'decode incomming data
			If chkKeyOnLine.Checked Then
				For i = 0 To btDataIn.Length - 1
					stRxBuff = stRxBuff & Chr(btDataIn(i))
				Next i
				' Invoke runs the decoder on the thread that owns the form, because it updates
				' controls.
				Me.Invoke(New EventHandler(AddressOf DecodeWinKey))
			Else
				Select Case cboRadio.SelectedIndex
					Case inYaesu
						For i = 0 To btDataIn.Length - 1
							stTemp = Hex(btDataIn(i))
							' Each byte is stored as two hex digits, so lengths compared with
							' inExpectedRx count two characters per byte. For example, byte 10
							' becomes "0A".
							If Len(stTemp) < 2 Then stTemp = "0" & stTemp
							stRxBuff = stRxBuff & stTemp
						Next i
					Case inKen, inIcom, inElecraft
						'12 34 31 11   Rx 3411=2 bytes  response
						'11 31                          Rx 11=modeCAT, 31=Mode value
						'11 31 FD                   Read mode 3 byte response
						'11 31 FD 11 32 FD          write then reply 3 and 3 byte response

						For i = 0 To btDataIn.Length - 1
							stTemp = Chr(btDataIn(i))

                            'eat junk before start trigger
                            If (stRxBuff.Length = 0) Then
                                ' Bytes are dropped until the first two characters of
                                ' SerialPort.StartTrigger have arrived in order. Only then is
                                ' everything else appended.
                                If stTemp = Mid(SerialPort.StartTrigger, 1, 1) Then
                                    stRxBuff = stRxBuff & stTemp
                                End If
                                'eat junk between start trigger characters
                            ElseIf (stRxBuff.Length = 1) Then
                                If stTemp = Mid(SerialPort.StartTrigger, 2, 1) Then
                                    stRxBuff = stRxBuff & stTemp
                                End If
                            Else
                                stRxBuff = stRxBuff & stTemp

                                ' Kenwood and Elecraft answer "?" on an error, and that also
                                ' empties the buffer.
                                If stTemp = stEndTrigger Then
                                    'logic to see if this was the end of the data or just the end of the 
                                    'when buffer length is one byte less than expected assume immediate second command 
                                    '   has been sent to the radio as a poll.  This is done deliberatly to reduce data exchange
                                    If ((stRxBuff.Length = inExpectedRx Or stRxBuff.Length = inExpectedRx - 1)) Then
                                        'end of the reply Trigger
                                        Exit For
                                    Else
                                        'end of the send command Trigger 
                                        stRxBuff = ""
                                    End If

                                ElseIf stTemp = "?" And (cboRadio.SelectedIndex = inKen Or cboRadio.SelectedIndex = inElecraft) Then
                                    'check for error trigger
                                    stRxBuff = ""
                                End If
                            End If

                        Next i
						
				End Select
			End If
			
			'check for decoding conditions
			If (stRxBuff.Length = inExpectedRx Or stRxBuff.Length = inExpectedRx - 1) And inExpectedRx > 0 Then
				' A buffer of the right length that does not end in stEndTrigger is kept, and the
				' clear step below is skipped, so later reads keep appending to it. An empty
				' stEndTrigger skips this check.
				If (stEndTrigger = "" Or Mid(stRxBuff, stRxBuff.Length, 1) = stEndTrigger) Then
					Me.Invoke(New EventHandler(AddressOf DecodeRxData))
				Else
					Exit Sub
				End If
			End If
			
			'clear buffer and flags if have not completed command
			If stRxType = "" Then
				stRxBuff = ""
				inExpectedRx = 0
				boTimeout = True
			End If
			
		End If
	End Sub
	
	Private Sub DecodeWinKey(ByVal sender As Object, ByVal e As System.EventArgs) 'winkey decoding
		Dim inRxByte As Integer
		Dim stKeyRx As String
		Dim inPos As Integer
		
		' The buffer is taken and cleared first, so the next read starts empty.
		stKeyRx = stRxBuff
		stRxBuff = ""
		
		If Len(stKeyRx) = 0 Then
			'no data
        ElseIf Not chkKeyOnLine.Checked Then
            'decoding is handled directly by PC with key source
            boKeyXOff = False
        Else
            If Not boKeyOpen Then
                If Mid(stKeyRx, 1, 1) = Chr(0) And Len(stKeyRx) > 3 Then
                    ' Until boKeyOpen is set, only a reply of four or more bytes that starts with
                    ' Chr(0) and has 7 as its second byte is read. Its fourth character is the
                    ' speed.
                    Select Case Asc(Mid(stKeyRx, 2, 1))
                        Case 7
                            'possible speed pot echo
                            cboKeyWPM.Text = Convert.ToString(Asc(Mid(stKeyRx, 4, 1)))
                    End Select
                End If
            Else
                'decode speed, xoff , txCharEcho, Tuning,
                For inPos = 1 To stKeyRx.Length
                    inRxByte = Asc(Mid(stKeyRx, inPos, 1))
                    ' Bytes above 127 are keyer status or speed. With bit 64 set: bit 8 means
                    ' tune, bit 4 or 16 means busy, bit 2 means paddle, and bit 1 means XOFF.
                    If inRxByte > 127 Then 'speed info
                        If inRxByte And 64 Then 'tune info
                            With btnKeyTune
                                If inRxByte And 8 Then
                                    .Text = "TUNE"
                                    .BackColor = Color.Red
                                    .ForeColor = Color.White
                                Else
                                    .Text = "Tune"
                                    .BackColor = Color.LightGreen
                                    .ForeColor = Color.Black
                                End If
                            End With

                            With lblKeyBusy
                                ' + binds tighter than And, so this tests mask 20, meaning bit 4
                                ' or bit 16.
                                If inRxByte And 4 + 16 Then
                                    .Visible = True
                                Else
                                    .Visible = False
                                End If
                            End With

                            With lblKeyPdl
                                If inRxByte And 2 Then
                                    .Visible = True
                                Else
                                    .Visible = False
                                End If
                            End With

                            If inRxByte And 1 Then
                                boKeyXOff = True
                            Else
                                boKeyXOff = False
                            End If
                        Else 'speed byte
                            ' The speed is the low six bits plus 5. For example, byte 143 gives 15
                            ' + 5 = 20 WPM.
                            cboKeyWPM.Text = Convert.ToString((inRxByte And 63) + 5)
                        End If
                    ElseIf inRxByte > 31 Then 'printable characters
                        txtKeyTx.Text = txtKeyTx.Text & Chr(inRxByte)
                        ' Only the last 32 sent characters are kept.
                        While txtKeyTx.Text.Length > 32
                            'limit to last 32 characters
                            txtKeyTx.Text = Mid(txtKeyTx.Text, 2, Len(txtKeyTx.Text) - 1)
                        End While

                        ' The caret is moved to the end so the newest characters stay in view.
                        txtKeyTx.SelectionStart = txtKeyTx.TextLength
                    End If
                Next inPos

            End If
        End If       'winkey decoding
	End Sub
	
	
	Private Sub DecodeRxData(ByVal sender As Object, ByVal e As System.EventArgs)
		'decode yaesu -> yaesu and general CAT to yaesu and 10-Tech
		DecodeRxData1()
	End Sub
	
	
End Class
