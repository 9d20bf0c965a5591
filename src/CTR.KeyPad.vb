' Implements an on-screen keypad panel for editing a value in txtFreqInput. Digit, sign and
' separator buttons all go through InsertChr, which replaces the current selection or inserts at
' the caret. btnBack deletes the selection, or the character before the caret. Callers such as the
' txtFreq focus handler and the set-time menu item first load the starting text and set
' txtKeyPadReturnType and lblKeyPad, then call EnableKeyPad. EnableKeyPad stops polling, selects
' all the text, lays out the panel for that return type and shows it. DisableKeyPad hides the
' panel, restores the dot separator and calls EnableTmrPoll to resume polling.
Option Strict On
Option Explicit On

Imports System.Math
Imports System.Threading
Imports System
Imports System.Resources
Imports Microsoft.VisualBasic
Imports System.Runtime.InteropServices
Imports SerialNET

Partial Public Class CTR
 Inherits System.Windows.Forms.Form

#Region " Keypad Code "

    ''' <summary>
    ''' Each digit and sign button passes one character to InsertChr, so all of them follow its
    ''' rules for replacing a selection.
    ''' </summary>
    Private Sub btn0_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn0.Click
        InsertChr("0")
    End Sub

    Private Sub btn1_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn1.Click
        InsertChr("1")
    End Sub

    Private Sub btn2_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn2.Click
        InsertChr("2")
    End Sub

    Private Sub btn3_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn3.Click
        InsertChr("3")
    End Sub

    Private Sub btn4_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn4.Click
        InsertChr("4")
    End Sub

    Private Sub btn5_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn5.Click
        InsertChr("5")
    End Sub

    Private Sub btn6_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn6.Click
        InsertChr("6")
    End Sub

    Private Sub btn7_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn7.Click
        InsertChr("7")
    End Sub

    Private Sub btn8_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn8.Click
        InsertChr("8")
    End Sub

    Private Sub btn9_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btn9.Click
        InsertChr("9")
    End Sub

    Private Sub btnPlus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnPlus.Click
        InsertChr("+")
    End Sub

    Private Sub btnMinus_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnMinus.Click
        InsertChr("-")
    End Sub

    ''' <summary>
    ''' Escape discards the entry and closes the panel, while Clr below only empties the text and
    ''' leaves the panel open.
    ''' </summary>
    Private Sub btnEsc_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnEsc.Click
        txtFreqInput.Text = ""
        DisableKeyPad()
    End Sub


    Private Sub btnClr_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClr.Click
        txtFreqInput.Text = ""
    End Sub


    ''' <summary>
    ''' Removes the selected text or, when nothing is selected, the character just before the caret,
    ''' then leaves the caret with no selection.
    ''' </summary>
    Private Sub btnBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnBack.Click
        On Error Resume Next

        Dim stText As String = txtFreqInput.Text
        Dim pre As String
        Dim post As String

        Dim selStart As Integer = txtFreqInput.SelectionStart
        Dim selLen As Integer = txtFreqInput.SelectionLength

        ' With the caret at the start and nothing selected there is nothing before it to delete,
        ' so the text is rebuilt unchanged.
        If selStart = 0 And selLen = 0 Then
            pre = stText
            post = ""
        ElseIf selStart = 0 Then
            pre = ""

            ' A selection that starts at zero drops its first selLen characters, so "14070" with
            ' two selected keeps Mid from position 3, which is "070".
            If selLen < Len(stText) Then
                post = Mid(stText, selLen + 1, Len(stText))
            Else
                post = ""
            End If

        ElseIf selStart > 0 And selStart < (Len(stText)) Then
            ' Mid is 1-based, so Mid(stText, 1, selStart) keeps the characters before the
            ' selection and post resumes just after it: "14070" with start 1 and length 2 becomes
            ' "1" & "70".
            If selLen > 0 Then
                pre = Mid(stText, 1, selStart)
                post = Mid(stText, selStart + selLen + 1, Len(stText))
            Else
                ' Without a selection, the character just left of the caret is skipped, so with
                ' the caret at 2 in "14070" the result is "1" & "070", which is "1070".
                pre = Mid(stText, 1, selStart - 1)
                post = Mid(stText, selStart + 1, Len(stText))
            End If

        Else
            ' A caret at or past the end simply trims the last character.
            pre = Mid(stText, 1, Len(stText) - 1)
            post = ""
        End If

        txtFreqInput.Text = pre & post

        ' The caret moves back one place when a single character was removed, but stays at
        ' selStart when a whole selection was removed.
        If selLen > 0 Then
            txtFreqInput.SelectionStart = selStart
        Else
            txtFreqInput.SelectionStart = selStart - 1
        End If

        txtFreqInput.SelectionLength = 0
        txtFreqInput.Focus()

    End Sub

    ''' <summary>
    ''' Inserts whatever the button currently shows, so it yields ".", "," or ":" depending on how
    ''' EnableKeyPad relabelled it.
    ''' </summary>
    Private Sub btnDot_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDot.Click
        InsertChr(btnDot.Text)
    End Sub

    ''' <summary>
    ''' Uses the same case split as btnBack: the selection is replaced by chr, or chr is inserted at
    ''' the caret, and the caret is then placed one past selStart.
    ''' </summary>
    Public Sub InsertChr(ByVal chr As String)
        On Error Resume Next

        Dim str As String = txtFreqInput.Text
        Dim pre As String
        Dim post As String
        Dim selLen As Integer

        Dim selStart As Integer = txtFreqInput.SelectionStart
        selLen = txtFreqInput.SelectionLength

        ' Because EnableKeyPad selects the whole text, the first press usually takes the selStart
        ' = 0 branch with selLen equal to the length, so post is empty and chr replaces the old
        ' value.
        If selStart = 0 And selLen = 0 Then
            txtFreqInput.Text = chr & str
        ElseIf selStart = 0 Then
            pre = chr
            If selLen < Len(str) Then
                post = Mid(str, selLen + 1, Len(str))
            Else
                post = ""
            End If

            txtFreqInput.Text = pre & post

        ElseIf selStart > 0 And selStart < (Len(str)) Then
            If selLen > 0 Then
                ' For example, "1470" with the caret at 2 and chr "0" gives "14" & "0" & "70" =
                ' "14070", with the caret moving to 3.
                pre = Mid(str, 1, selStart)
                post = Mid(str, selStart + selLen + 1, Len(str))
            Else
                pre = Mid(str, 1, selStart)
                post = Mid(str, selStart + 1, Len(str))
            End If

            txtFreqInput.Text = pre & chr & post
        Else
            ' A caret at the end appends the character.
            txtFreqInput.Text = txtFreqInput.Text & chr
        End If

        txtFreqInput.SelectionStart = selStart + 1
        txtFreqInput.SelectionLength = 0
        txtFreqInput.Focus()
    End Sub


    Private Sub txtFreq_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtFreq.GotFocus
        'Call up the numeric keypad
        txtFreqInput.Text = Trim(txtFreq.Text)
        ' EnableKeyPad's Select Case reads this tag, and "TXTFREQ" matches none of its listed
        ' cases, so it gets the default button layout.
        txtKeyPadReturnType.Text = "TXTFREQ"
        lblKeyPad.Text = "FREQUENCY"
        EnableKeyPad()
    End Sub

    Private Sub mnuSetTime_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuSetTime.Click
        Dim nowtime As SYSTEMTIME = New SYSTEMTIME
        ' The keypad title marks this value as UTC.
        GetSystemTime(nowtime)

        Dim sHour As String = Convert.ToString(nowtime.wHour)
        Dim sMin As String = Convert.ToString(nowtime.wMinute)

        ' Minutes and seconds are padded to two digits but the hour is not, so 9 h 5 m 7 s gives
        ' "9:05:07".
        If sMin.Length < 2 Then sMin = "0" & sMin

        Dim sSec As String = Convert.ToString(nowtime.wSecond)

        If sSec.Length < 2 Then sSec = "0" & sSec

        txtFreqInput.Text = sHour & ":" & sMin & ":" & sSec
        txtKeyPadReturnType.Text = "SETTIME"
        lblKeyPad.Text = "SET UTC TIME"

        EnableKeyPad()
    End Sub

    ''' <summary>
    ''' Popup the number input keypad.
    ''' </summary>
    Private Sub EnableKeyPad()
        ' Polling stops before the panel shows; DisableKeyPad calls EnableTmrPoll as it closes.
        DisablePolling()

        ' Selecting all of the text lets the first key typed replace the whole value.
        txtFreqInput.SelectionStart = 0
        txtFreqInput.SelectionLength = Len(txtFreqInput.Text)

        With pnlKeyPad
            Select Case UCase(txtKeyPadReturnType.Text)
                ' These four types get a shorter OK button that starts lower; both layouts end at
                ' 180 pixels.
                Case "LOGEDITRSTS", "LOGEDITRSTR", "TXOFFSET", "LISTOFFSET"
                    btnOK.Top = 140
                    btnOK.Height = 40

                    'Display comma selectively
                    If (UCase(txtKeyPadReturnType.Text) = "TXOFFSET" Or UCase(txtKeyPadReturnType.Text) = "LISTOFFSET") And (mnuDecimalComma.Checked = True) Then
                        ' A comma replaces the dot only for the two offset types when decimal
                        ' comma is checked; other types keep the "." that DisableKeyPad restores.
                        btnDot.Text = ","
                    End If

                Case "SETTIME"
                    ' The separator key is relabelled so that the time can be typed as H:MM:SS.
                    btnDot.Text = ":"

                    btnOK.Top = 120
                    btnOK.Height = 60

                Case Else
                    btnOK.Top = 120
                    btnOK.Height = 60

            End Select

            ' The panel is aligned with txtFreq's left edge and raised above its top, by 20 on a
            ' 320-pixel-high screen and by 45 otherwise.
            .Left = txtFreq.Left

            'Managed to redefine screen so that >=240x320 screen would handle this correctly...
            '(480x640 screen was 'fine', but the previous default position needed refactoring on 240x320)
            If inScrnHeight = 320 Then
                .Top = txtFreq.Top - 20
            Else
                .Top = txtFreq.Top - 45
            End If

            .Visible = True
            .BringToFront()
        End With

        txtFreqInput.Focus()
    End Sub

    Private Sub DisableKeyPad()
        ' Returns the input box to multiline and centred, and disables inpPanel, as the panel
        ' closes.
        txtFreqInput.Multiline = True
        txtFreqInput.TextAlign = HorizontalAlignment.Center
        inpPanel.Enabled = False

        pnlKeyPad.Visible = False
        ' Resetting the label means the next opening starts from "." unless EnableKeyPad changes
        ' it again.
        btnDot.Text = "."

        EnableTmrPoll()
    End Sub

    ''' <summary>
    ''' (Re-)enable the poll timer if necessary.
    ''' </summary>
    Private Sub EnableTmrPoll()
        'If we are in Remote Control operation then we want the polling to begin again
        'immediately the user closes the KEYPAD 
        If chkOnLine.Checked Or btnCtrlScan.Text = "BECN" Then
            ' Polling resumes only while online or when btnCtrlScan shows "BECN", with tmrTimeout
            ' switched off; otherwise the timers stay as DisablePolling left them.
            tmrTimeout.Enabled = False
            tmrPoll.Enabled = True
        End If
    End Sub

    Private Sub txtFreqInput_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles txtFreqInput.KeyPress
        ' Enter acts like the OK button, passing the key event through as its arguments.
        If e.KeyChar = Microsoft.VisualBasic.ChrW(Keys.Enter) Then
            btnOK_Click(sender, e)
        End If
    End Sub
#End Region


End Class
