' Drives a serial keyer from the form. Typed text and stored phrase strings go through Tx2Keyer,
' which keeps a queue in the txtKeyBuffer text box. It feeds that queue to TxMsg one byte at a
' time, waits while boKeyXOff is set, and stops when btnKeyPause reads "PAUSE". The phrase buttons
' either send their stored string or, when chkKeyEdit is checked, open the matching InputBox
' editor, which replaces the string only on a non-empty reply. The settings controls each send a
' two-byte command (command byte, then value) through TxMsg. Every sender here does nothing while
' chkKeyOnLine is unchecked.
Option Strict Off
Option Explicit On
Imports SerialNET
Imports System.data.SqlClient
Imports System.Data.OleDb

Partial Public Class CTR
	Inherits System.Windows.Forms.Form

#Region "Direct Keyer"
    ''' <summary>
    ''' The text box is the only send queue, so a caller's text may be sent now, inserted for a
    ''' running loop, or left waiting while paused. Chr(1), Chr(2) and Chr(8) act as control codes;
    ''' anything else is keyed text. UCase leaves these control characters unchanged, so the Select
    ''' still matches them.
    ''' </summary>
    Private Sub Tx2Keyer(ByVal msg As String)
        Dim lenMsg As Integer = msg.Length
        Dim StartPos As Integer
        Dim SelLength As Integer
        Dim boSendNow As Boolean = False
        ' A single reused byte holds each character as it is handed to TxMsg.
        Dim workBuff(0) As Byte
        workBuff(0) = 0
        msg = UCase(msg)
        ' Both exits return silently and run before the on-line check, so neither shows the
        ' message box.
        If msg.Length = 0 Or picVibroplex.Visible Then Exit Sub    'Nothing to send, vibroplex keyer being used, or not ready to send
        If chkKeyOnLine.Checked = False Then
            MsgBox("You must go on-line with the keyer before sending data.")
            Exit Sub
        End If
        Select Case msg
            Case Chr(1)            'Clear the Tx Buffer
                txtKeyBuffer.Text = ""

            ' Nothing is changed here, so the call falls straight into the loop below, which
            ' resumes draining whatever text is already queued.
            Case Chr(2)

            ' A backspace edits the queue at the caret and is then also sent to the keyer itself.
            Case Chr(8)

                'Clear the previous character if text is in the buffer
                If txtKeyBuffer.Text.Length > 1 Then
                    'Get the caret position and the selection length
                    StartPos = txtKeyBuffer.SelectionStart
                    SelLength = txtKeyBuffer.SelectionLength

                    ' With the caret at 0 and no selection there is nothing to delete, and nothing
                    ' is sent.
                    If StartPos + SelLength = 0 Then
                        Exit Sub
                    ElseIf StartPos < txtKeyBuffer.Text.Length Then
                        If SelLength = 0 Then
                            ' Deletes the character before the caret; e.g. "ABCD" with caret 2
                            ' gives "A" & "CD" = "ACD", and the caret moves back to 1.
                            txtKeyBuffer.Text = Mid(txtKeyBuffer.Text, 1, StartPos - 1) & Mid(txtKeyBuffer.Text, StartPos + 1, txtKeyBuffer.Text.Length)
                            StartPos = StartPos - 1
                        Else
                            ' Deletes only the selection; e.g. "ABCD" with start 1 and length 2
                            ' gives "A" & "D" = "AD", and the caret stays at 1.
                            txtKeyBuffer.Text = Mid(txtKeyBuffer.Text, 1, StartPos) & Mid(txtKeyBuffer.Text, StartPos + SelLength + 1, txtKeyBuffer.Text.Length)
                        End If
                    Else
                        ' The caret is at the end, so the last character is dropped and the caret
                        ' goes to the new end.
                        txtKeyBuffer.Text = Mid(txtKeyBuffer.Text, 1, txtKeyBuffer.Text.Length - 1)
                        StartPos = txtKeyBuffer.Text.Length
                    End If
                    txtKeyBuffer.SelectionStart = StartPos
                Else
                    txtKeyBuffer.Text = ""
                End If

                boSendNow = True        'The backspace itself is sent first
            Case Else
                ' Remembered for btnKeyRpt before any queuing, so a message that is only inserted
                ' is still the one a repeat sends.
                stKeyRpt = msg
                ' When the queue already holds text or sending is paused, new text is only
                ' inserted into the box and this call returns, leaving it for the loop draining
                ' the box. When not paused, SelLength stays 0 and StartPos is the length, so the
                ' text goes at the end.
                If txtKeyBuffer.Text.Length > 0 Or btnKeyPause.Text = "PAUSE" Then
                    If btnKeyPause.Text = "PAUSE" Then
                        StartPos = txtKeyBuffer.SelectionStart
                        SelLength = txtKeyBuffer.SelectionLength
                    Else
                        StartPos = txtKeyBuffer.Text.Length
                    End If
                    ' At position 0 the message is prepended and any selection is left in place.
                    If StartPos = 0 Then 'At the beginning
                        txtKeyBuffer.Text = msg & txtKeyBuffer.Text
                    ElseIf StartPos < txtKeyBuffer.Text.Length Then
                        If SelLength > 0 Then
                            ' The selection is removed first so the message replaces it.
                            txtKeyBuffer.Text = Mid(txtKeyBuffer.Text, 1, StartPos) & Mid(txtKeyBuffer.Text, StartPos + SelLength + 1, txtKeyBuffer.Text.Length)
                        End If
                        ' E.g. "ABCD" with StartPos 2 and msg "XY" gives "AB" & "XY" & "CD" =
                        ' "ABXYCD", and the caret then goes to 4.
                        txtKeyBuffer.Text = Mid(txtKeyBuffer.Text, 1, StartPos) & msg & Mid(txtKeyBuffer.Text, StartPos + 1, txtKeyBuffer.Text.Length)
                    Else
                        txtKeyBuffer.Text = txtKeyBuffer.Text & msg
                    End If
                    ' The caret moves on past the inserted msg.
                    StartPos = StartPos + msg.Length
                    txtKeyBuffer.SelectionStart = StartPos
                    Exit Sub
                Else
                    ' With an empty queue and no pause, the message becomes the whole queue and
                    ' this call drains it itself.
                    txtKeyBuffer.Text = msg
                End If
        End Select

        ' Each pass takes the first character off the front of the box and sends it. boSendNow
        ' forces exactly one pass that sends msg itself, even when the box is empty.
        While txtKeyBuffer.Text.Length > 0 Or boSendNow                'Send to the buffer all of the characters
            If boSendNow Then
                boSendNow = False
            Else
                'Load this character to send
                msg = Mid(txtKeyBuffer.Text, 1, 1)

                ' Shifting the box left makes the box, not a local copy, hold what is still
                ' unsent, so edits made during DoEvents are seen on the next pass.
                If txtKeyBuffer.Text.Length > 1 Then    'prepare for the next character
                    txtKeyBuffer.Text = Mid(txtKeyBuffer.Text, 2, txtKeyBuffer.Text.Length - 1)
                Else
                    txtKeyBuffer.Text = ""
                End If
            End If

            ' An empty character ends the send without calling TxMsg.
            If msg = "" Then Exit Sub

            ' Convert.ToByte raises an exception for a character code outside 0 to 255.
            workBuff(0) = Convert.ToByte(Asc(msg))                'Message to send...
            ' Checked again for every character because DoEvents lets the user go off-line
            ' mid-send. The rest of the queue is then dropped and boKeyXOff is cleared so the next
            ' send does not start waiting.
            If chkKeyOnLine.Checked = False Then
                txtKeyBuffer.Text = ""
                boKeyXOff = False
                Exit Sub
            End If
            TxMsg(workBuff)

            'Give the serial port a bit of time to start sending characters
            DelayTime(40)
            ' DoEvents lets button clicks and typing run during the loop, including further calls
            ' to Tx2Keyer, which then find a non-empty box.
            Application.DoEvents()
            ' Only the pause text ends this wait early; otherwise the wait lasts until boKeyXOff
            ' becomes False.
            While boKeyXOff = True                    'Buffer is at the high watermark
                Application.DoEvents()
                If btnKeyPause.Text = "PAUSE" Then Exit Sub 'only when ready to process the key press event
            End While

            ' A pause stops after the current character, and the rest stays in the box until a
            ' later call drains it.
            If btnKeyPause.Text = "PAUSE" Then Exit Sub

        End While
    End Sub
    ''' <summary>
    ''' Edits stored message 1 to 6. An empty reply, which is also what a cancelled InputBox
    ''' returns, keeps the old text, so a stored message cannot be blanked from here. Any other
    ''' value of msgNum stores nothing.
    ''' </summary>
    Private Sub EditKeyMsg(ByVal msgNum As Integer)
        Dim mText As String
        Dim stTitle As String = "Message #" & CStr(msgNum)
        Select Case msgNum
            Case 1
                mText = stKeyM1
            Case 2
                mText = stKeyM2
            Case 3
                mText = stKeyM3
            Case 4
                mText = stKeyM4
            Case 5
                mText = stKeyM5
            Case 6
                mText = stKeyM6
            Case Else
        End Select
        ' The panel is enabled only while the InputBox is open and is always disabled afterwards,
        ' whatever its earlier state.
        inpPanel.Enabled = True
        mText = InputBox("Enter " & stTitle & " string...", stTitle, mText)
        If mText.Length > 0 Then
            Select Case msgNum
                Case 1
                    stKeyM1 = mText
                Case 2
                    stKeyM2 = mText
                Case 3
                    stKeyM3 = mText
                Case 4
                    stKeyM4 = mText
                Case 5
                    stKeyM5 = mText
                Case 6
                    stKeyM6 = mText
                Case Else
            End Select
        End If
        inpPanel.Enabled = False
    End Sub

    ''' <summary>
    ''' Menu items M1 to M6 only pass their slot number to EditKeyMsg.
    ''' </summary>
    Private Sub mnuKeyM1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyM1.Click
        'Edit pre-defined message string #1
        EditKeyMsg(1)
    End Sub
    Private Sub mnuKeyM2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyM2.Click
        'Edit pre-defined message string #2
        EditKeyMsg(2)
    End Sub
    Private Sub mnuKeyM3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyM3.Click
        'Edit pre-defined message string #3
        EditKeyMsg(3)
    End Sub
    Private Sub mnuKeyM4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyM4.Click
        'Edit pre-defined message string #4
        EditKeyMsg(4)
    End Sub
    Private Sub mnuKeyM5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyM5.Click
        'Edit pre-defined message string #5
        EditKeyMsg(5)
    End Sub
    Private Sub mnuKeyM6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyM6.Click
        'Edit pre-defined message string #6
        EditKeyMsg(6)
    End Sub
    ''' <summary>
    ''' The CQ, contest, Tnx, RST, QTH, NAME, Brag and Bk2U editors repeat EditKeyMsg's rule on
    ''' their own fields: an empty or cancelled reply keeps the old text.
    ''' </summary>
    Private Sub mnuKeyCQ1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyCQ1.Click
        Dim msg As String
        'Edit pre-defined message string #1
        msg = stKeyCQ1
        inpPanel.Enabled = True
        msg = InputBox("Enter CQ string #1...", "CQ #1", msg)
        If msg.Length > 0 Then stKeyCQ1 = msg
        inpPanel.Enabled = False
    End Sub

    Private Sub mnuKeyCQ2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyCQ2.Click
        Dim msg As String
        'Edit pre-defined message string #2
        msg = stKeyCQ2
        inpPanel.Enabled = True
        msg = InputBox("Enter CQ string #2...", "CQ #2", msg)
        If msg.Length > 0 Then stKeyCQ2 = msg
        inpPanel.Enabled = False
    End Sub

    Private Sub mnuKeyCT1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyCT1.Click
        Dim msg As String
        'Edit pre-defined message string #1
        msg = stKeyCT1
        inpPanel.Enabled = True
        msg = InputBox("Enter Contest string #1...", "Contest #1", msg)
        If msg.Length > 0 Then stKeyCT1 = msg
        inpPanel.Enabled = False
    End Sub

    Private Sub mnuKeyCT2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyCT2.Click
        Dim msg As String
        'Edit pre-defined message string #2
        msg = stKeyCT2
        inpPanel.Enabled = True
        msg = InputBox("Enter Contest string #2...", "Contest #2", msg)
        If msg.Length > 0 Then stKeyCT2 = msg
        inpPanel.Enabled = False
    End Sub

    Private Sub mnuKeyTnx_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyTnx.Click
        Dim msg As String
        'Edit pre-defined message string
        msg = stKeyTnx
        inpPanel.Enabled = True
        msg = InputBox("Enter Opening msg...", "Tnx", msg)
        If msg.Length > 0 Then stKeyTnx = msg
        inpPanel.Enabled = False
    End Sub

    Private Sub mnuKeyRST_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyRST.Click
        Dim msg As String
        'Edit pre-defined message string
        msg = stKeyRST
        inpPanel.Enabled = True
        msg = InputBox("Enter the RST string...", "RST", msg)
        If msg.Length > 0 Then stKeyRST = msg
        inpPanel.Enabled = False
    End Sub

    Private Sub mnuKeyQTH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyQTH.Click
        Dim msg As String
        'Edit pre-defined message string
        msg = stKeyQTH
        inpPanel.Enabled = True
        msg = InputBox("Enter the QTH string...", "QTH", msg)
        If msg.Length > 0 Then stKeyQTH = msg
        inpPanel.Enabled = False
    End Sub

    Private Sub mnuKeyName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyName.Click
        Dim msg As String
        'Edit pre-defined message string
        msg = stKeyName
        inpPanel.Enabled = True
        msg = InputBox("Enter the NAME string...", "NAME", msg)
        If msg.Length > 0 Then stKeyName = msg
        inpPanel.Enabled = False
    End Sub

    Private Sub mnuKeyBrag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyBrag.Click
        Dim msg As String
        'Edit pre-defined message string
        msg = stKeyBrag
        inpPanel.Enabled = True
        msg = InputBox("Enter a Brag msg (rig/wx)...", "Brag", msg)
        If msg.Length > 0 Then stKeyBrag = msg
        inpPanel.Enabled = False
    End Sub

    Private Sub mnuKeyBk2U_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyBk2U.Click
        Dim msg As String
        'Edit pre-defined message string
        msg = stKeyBk2U
        inpPanel.Enabled = True
        msg = InputBox("Enter the BK2U string...", "Bk2U", msg)
        If msg.Length > 0 Then stKeyBk2U = msg
        inpPanel.Enabled = False
    End Sub

    ''' <summary>
    ''' Copies a known far-station call into the log form. An empty txtLogEditReturn selects add
    ''' mode with Delete hidden; any other value selects edit mode. The tag written to the box tells
    ''' the two apart.
    ''' </summary>
    Private Sub btnKey2Log_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKey2Log.Click
        'Tx last sent message to the log call value
        If Trim(stDXCall) <> "" Then txtLogEditCall.Text = stDXCall
        If txtLogEditReturn.Text = "" Then
            btnLogEditDelete.Visible = False
            txtLogEditReturn.Text = "SAVEKEYADD"
            AddEntry2Log()
        Else
            btnLogEditDelete.Visible = True
            txtLogEditReturn.Text = "SAVEKEYEDIT"
            EditLog()
        End If
    End Sub
    Private Sub btnLogEditHold_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnLogEditHold.Click
        Dim DupeCheck As Boolean = False
        ' Chk4DupUserTag sets DupeCheck through its argument. On a duplicate nothing is saved, and
        ' the panel stays open for correction.
        Chk4DupUserTag(DupeCheck)
        If DupeCheck Then
            Exit Sub
        End If
        UpdateGrdLog()    ' Update the log record
        ' Taking the call back from the log form means later Call button sends use the edited
        ' call.
        stDXCall = txtLogEditCall.Text
        pnlEditLog.Visible = False
        DisableKeyPad()
        inpPanel.Enabled = False
    End Sub
    ''' <summary>
    ''' stKeyRpt holds the last non-control string given to Tx2Keyer, so a blank value sends
    ''' nothing.
    ''' </summary>
    Private Sub btnKeyRpt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyRpt.Click
        'Repeat the previously sent msg
        If Trim(stKeyRpt) <> "" Then Tx2Keyer(stKeyRpt)
    End Sub
    ''' <summary>
    ''' The phrase buttons below share one rule: with chkKeyEdit unchecked they send the stored
    ''' string, and when it is checked they open that string's editor instead.
    ''' </summary>
    Private Sub btnKeyCQ1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyCQ1.Click
        'CQ string 1 
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyCQ1)
        Else
            mnuKeyCQ1_Click((sender), e)
        End If
    End Sub

    Private Sub btnKeyCQ2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyCQ2.Click
        'CQ string 2 
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyCQ2)
        Else
            mnuKeyCQ2_Click((sender), e)
        End If
    End Sub

    Private Sub btnKeyCT1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyCT1.Click
        'ConTest string 1 
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyCT1)
        Else
            mnuKeyCT1_Click((sender), e)
        End If
    End Sub

    Private Sub btnKeyCT2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyCT2.Click
        'ConTest string 2 
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyCT2)
        Else
            mnuKeyCT2_Click((sender), e)
        End If
    End Sub

    ''' <summary>
    ''' No edit mode here; the exchange text is always sent, padded with a space on each side.
    ''' </summary>
    Private Sub btnKeySTX_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeySTX.Click
        'Send the sign to the buffer
        Tx2Keyer(" " & txtLogEditSTX.Text & " ")
    End Sub

    Private Sub btnKeyStrt_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyStrt.Click
        'Send the opening message...
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyTnx)
        Else
            mnuKeyTnx_Click((sender), e)
        End If
    End Sub
    Private Sub btnKeyCall_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyCall.Click
        ' Call value...
        Dim msg As String = ""
        ' When no call is stored, the click asks for one even outside edit mode.
        If chkKeyEdit.Checked = False And stDXCall <> "" Then
            Tx2Keyer(" " & stDXCall & " ")
        Else
            'change the far station's call
            inpPanel.Enabled = True

            msg = InputBox("Enter the far-station's call...", "Call", stDXCall)

            ' A blank reply keeps the old call; any other reply is stored in upper case.
            If Trim(msg) <> "" Then stDXCall = UCase(msg)
            ' The panel ends up enabled only while the PPC keyboard menu is checked, matching what
            ' SetKeyboard sets for that choice.
            inpPanel.Enabled = mnuKeyUsePPCKeybd.Checked
        End If
    End Sub
    Private Sub btnKeyMe_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyMe.Click
        ' Send your call 
        Tx2Keyer(" DE " & txtCall.Text & " ")
    End Sub
    Private Sub btnKeyRST_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyRST.Click
        'RST string 
        If chkKeyEdit.Checked = False Then
            If Trim(TxtLogEditRSTS.Text) <> "" Then
                ' The report is sent twice; e.g. stKeyRST "UR RST" and report "599" give "UR RST
                ' 599  599 ", with two spaces between the copies.
                Me.Tx2Keyer(stKeyRST & " " & TxtLogEditRSTS.Text & "  " & TxtLogEditRSTS.Text & " ")
            Else
                Tx2Keyer(stKeyRST)
            End If
        Else
            mnuKeyRST_Click((sender), e)
        End If
    End Sub
    Private Sub btnKeyQTH_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyQTH.Click
        'QTH string 
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyQTH)
        Else
            mnuKeyQTH_Click((sender), e)
        End If
    End Sub

    Private Sub btnKeyName_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyName.Click
        'NAME string 
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyName)
        Else
            mnuKeyName_Click((sender), e)
        End If
    End Sub

    Private Sub btnKeyBrag_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyBrag.Click
        'Brag string 
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyBrag)
        Else
            mnuKeyBrag_Click((sender), e)
        End If
    End Sub

    Private Sub btnKeyBk2U_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyBk2U.Click
        'Bk2U string 
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyBk2U)
        Else
            mnuKeyBk2U_Click((sender), e)
        End If
    End Sub

    Private Sub btnKeyM1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyM1.Click
        'String Message #1
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyM1)
        Else
            mnuKeyM1_Click((sender), e)
        End If
    End Sub

    Private Sub btnKeyM2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyM2.Click
        'String Message #2
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyM2)
        Else
            mnuKeyM2_Click((sender), e)
        End If
    End Sub
    Private Sub btnKeyM3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyM3.Click
        'String Message #3
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyM3)
        Else
            mnuKeyM3_Click((sender), e)
        End If
    End Sub
    Private Sub btnKeyM4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyM4.Click
        'String Message #4
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyM4)
        Else
            mnuKeyM4_Click((sender), e)
        End If
    End Sub
    Private Sub btnKeyM5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyM5.Click
        'String Message #5
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyM5)
        Else
            mnuKeyM5_Click((sender), e)
        End If
    End Sub
    Private Sub btnKeyM6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyM6.Click
        'String Message #6
        If chkKeyEdit.Checked = False Then
            Tx2Keyer(stKeyM6)
        Else
            mnuKeyM6_Click((sender), e)
        End If
    End Sub
    Private Sub mnuKeySettings_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeySettings.Click
        'Bring    up the keyer settings on the screen
        With pnlKeyOptions
            ' Placing the panel at 1,1 and bringing it to the front puts it over the other panels.
            .Left = 1
            .Top = 1        'So that other windows can't be seen...
            .Visible = True
            .BringToFront()
        End With
    End Sub

    Private Sub btnKeyOptionsOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnKeyOptionsOK.Click
        'Push the Keyer Options window back out of site
        With pnlKeyOptions
            ' Moving, hiding and sending the panel back undoes what mnuKeySettings_Click did.
            .Left = 280
            .Visible = False    'So that other windows can be seen again...
            .SendToBack()
        End With
    End Sub
    ''' <summary>
    ''' Sends command byte &amp;HE followed by one mode byte built from all the mode controls
    ''' together.
    ''' </summary>
    Private Sub SetKeyMode()
        Dim workBuff(1) As Byte
        workBuff(0) = &HE
        workBuff(1) = 0
        If chkKeyOnLine.Checked = False Then Exit Sub
        Dim ModeValue As Integer = &H44    '0x04 and 0x40 - must always be present...
        ' E.g. index 0 gives &H44 Or &H10 = &H54; adding swap, auto space and CT spacing gives
        ' &H54 Or &H8 Or &H2 Or &H1 = &H5F. Index 2 with only auto space gives &H44 Or &H20 Or &H2
        ' = &H66. Any other index adds no bits.
        Select Case cboKeyMode.SelectedIndex
            Case 0
                ModeValue = ModeValue Or &H10
            Case 1
                'Do nothing  0x00
            Case 2
                ModeValue = ModeValue Or &H20
            Case 3
                ModeValue = ModeValue Or &H30
            Case Else
        End Select
        If chkKeySwap.Checked = True Then ModeValue = ModeValue Or &H8
        If chkKeyAutoSpace.Checked = True Then ModeValue = ModeValue Or &H2
        If chkKeyCTSpacing.Checked = True Then ModeValue = ModeValue Or &H1

        workBuff(1) = Convert.ToByte(ModeValue)                'Message to send...
        TxMsg(workBuff)
    End Sub

    Private Sub cboKeyMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKeyMode.SelectedIndexChanged
        ' Each mode control calls SetKeyMode, so every change resends the whole byte, rebuilt from
        ' the current state of all four controls.
        SetKeyMode()
    End Sub

    Private Sub chkKeySwap_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkKeySwap.CheckedChanged
        SetKeyMode()
    End Sub

    Private Sub chkKeyAutoSpace_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkKeyAutoSpace.CheckedChanged
        SetKeyMode()
    End Sub
    Private Sub chkKeyCTSpacing_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkKeyCTSpacing.CheckedChanged
        SetKeyMode()
    End Sub
    Private Sub cboKeyOutput_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKeyOutput.SelectedIndexChanged
        SetKeyOutput()
    End Sub
    ''' <summary>
    ''' Sends command byte 9 with a value picked by the list index. An index outside 0 to 3,
    ''' including no selection, sends 0.
    ''' </summary>
    Private Sub SetKeyOutput()
        Dim workBuff(1) As Byte
        workBuff(0) = &H9
        workBuff(1) = 0
        If chkKeyOnLine.Checked = False Then Exit Sub
        Dim OutputValue As Integer
        Select Case cboKeyOutput.SelectedIndex
            Case 0
                OutputValue = &H5
            Case 1
                OutputValue = &H6
            Case 2
                OutputValue = &H4
            Case 3
                OutputValue = &H8
            Case Else
        End Select

        workBuff(1) = Convert.ToByte(OutputValue)                'Message to send...
        TxMsg(workBuff)
    End Sub

    Private Sub cboKeySideTone_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKeySideTone.SelectedIndexChanged
        SetKeySideTone()
    End Sub
    ''' <summary>
    ''' Sends command byte 1 with the list index plus one, so the first entry sends 1 and no
    ''' selection (index -1) sends 0.
    ''' </summary>
    Private Sub SetKeySideTone()
        Dim workBuff(1) As Byte
        workBuff(0) = 1
        workBuff(1) = 0
        If chkKeyOnLine.Checked = False Then Exit Sub
        workBuff(1) = Convert.ToByte(cboKeySideTone.SelectedIndex + 1)                'Message to send...
        TxMsg(workBuff)
    End Sub
    Private Sub cboKeyFarnsSp_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboKeyFarnsSpd.SelectedIndexChanged
        SetKeyFarnsSp()
    End Sub
    ''' <summary>
    ''' Sends command byte &amp;HD with the number typed or chosen in the combo box. Text that is
    ''' not an integer, or a value outside 0 to 255, raises an exception out of this handler.
    ''' </summary>
    Private Sub SetKeyFarnsSp()
        Dim workBuff(1) As Byte
        workBuff(0) = &HD
        workBuff(1) = 0
        If chkKeyOnLine.Checked = False Then Exit Sub
        workBuff(1) = Convert.ToByte(Convert.ToInt32(cboKeyFarnsSpd.Text))                'Message to send...
        TxMsg(workBuff)
    End Sub
    ''' <summary>
    ''' Reads the whole chosen text file and queues it through Tx2Keyer as one trimmed message, so
    ''' it obeys the same pause, XOFF and on-line rules. The Try also catches errors thrown while
    ''' sending.
    ''' </summary>
    Private Sub mnuKeyTxFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyTxFile.Click
        Dim sr As IO.StreamReader
        Dim msg As String
        msg = ""

        With openFileDialog
            .FileName = ""
            .InitialDirectory = "\My Documents\CTR\"
            .Filter = "Text Files (*.txt)|*.txt"
            If .ShowDialog <> DialogResult.Cancel Then

                If .FileName.Length > 0 Then
                    Try
                        sr = IO.File.OpenText(.FileName)
                        'read the file.
                        msg = sr.ReadToEnd()
                        If Trim(msg) <> "" Then Tx2Keyer(Trim(msg))
                    Catch
                        MsgBox("Error transmitting " & .FileName & " to WinKey.", , "Error")
                    End Try
                End If

                ' The reader is closed outside the Try so that it is closed on both the success
                ' and the error path.
                If Not sr Is Nothing Then sr.Close()
            End If
        End With
    End Sub

    ''' <summary>
    ''' Yellow marks the buttons whose click opens an editor while chkKeyEdit is checked. btnKeyMe
    ''' and btnKeySTX are not recoloured.
    ''' </summary>
    Private Sub chkKeyEdit_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkKeyEdit.CheckedChanged
        'Change color of the buttons if the Edit of the button text mode is turned on
        Dim bColor As Color = Color.LemonChiffon
        If chkKeyEdit.Checked = True Then bColor = Color.Yellow
        btnKeyBk2U.BackColor = bColor
        btnKeyBrag.BackColor = bColor
        btnKeyCQ1.BackColor = bColor
        btnKeyCQ2.BackColor = bColor
        btnKeyCT1.BackColor = bColor
        btnKeyCT2.BackColor = bColor
        btnKeyM1.BackColor = bColor
        btnKeyM2.BackColor = bColor
        btnKeyM3.BackColor = bColor
        btnKeyM4.BackColor = bColor
        btnKeyM5.BackColor = bColor
        btnKeyM6.BackColor = bColor
        btnKeyName.BackColor = bColor
        btnKeyQTH.BackColor = bColor
        btnKeyRST.BackColor = bColor
        btnKeyStrt.BackColor = bColor
        btnKeyCall.BackColor = bColor
    End Sub
    Private Sub mnuKeyBoard1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyBoard1.Click
        SetKeyboard(0)
    End Sub
    Private Sub mnuKeyboard2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyboard2.Click
        SetKeyboard(1)
    End Sub
    Private Sub mnuKeyUsePPCKeybd_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuKeyUsePPCKeybd.Click
        SetKeyboard(2)
    End Sub
    ''' <summary>
    ''' Values 0 and 1 show the matching ImageList1 picture, and 2 selects the PPC keyboard without
    ''' changing the picture. Any other value checks the first menu and shows picture 0.
    ''' </summary>
    Private Sub SetKeyboard(ByVal kybd As Integer)
        Select Case kybd
            Case 1
                picKeyboard.Image = ImageList1.Images.Item(kybd)
                mnuKeyBoard1.Checked = False
                mnuKeyboard2.Checked = True
                mnuKeyUsePPCKeybd.Checked = False
            Case 2
                mnuKeyBoard1.Checked = False
                mnuKeyboard2.Checked = False
                mnuKeyUsePPCKeybd.Checked = True
            Case Else
                picKeyboard.Image = ImageList1.Images.Item(0)
                mnuKeyBoard1.Checked = True
                mnuKeyboard2.Checked = False
                mnuKeyUsePPCKeybd.Checked = False
        End Select
        ' Visibility and panel state change only while on-line. The test uses kybd itself, so a
        ' value above 2 hides the picture even though picture 0 was loaded.
        If chkKeyOnLine.Checked = True Then
            If kybd < 2 Then
                picKeyboard.Visible = True
                inpPanel.Enabled = False
            Else
                picKeyboard.Visible = False
                inpPanel.Enabled = True
            End If
            ' Moving focus to txtKeyTx keeps a clicked button from holding the focus.
            txtKeyTx.Focus()        'Remove focus from any of the buttons on the screen.
        End If
    End Sub

#End Region

End Class
