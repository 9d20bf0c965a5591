' Writes the log grid to an ADIF text file and handles the smaller controls of the form: the
' date-order menu, the frequency history list, the lock button, the scan-range panel, the tone
' lists and a timed wait. SaveLogFile reads whichever date-order menu item is checked to split
' each date cell; the four menu handlers keep exactly one of them checked. After a confirmed save
' it records the file as the current, unmodified log and calls SaveIniFile. ProcessLock switches
' boUnlocked and copies it to the Enabled state of the tuning and logging controls. DelayTime and
' tmrDelay_Tick share boDelayTimeout so that a wait ends on the timer's first tick.
Imports System.IO

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Log Management "

    ''' <summary>
    ''' Each grid row becomes one ADIF record of &lt;TAG:length&gt;value pairs ending in
    ''' &lt;EOR&gt;. Grid columns 0 to 20 map to fixed tags, and columns 17 to 20 take their tag
    ''' names from the four txtLogEditTag boxes. The file is only opened after the save dialog is
    ''' confirmed.
    ''' </summary>
    Private Sub SaveLogFile()

        Dim aLogListStream As StreamWriter
        Dim stYear As String, stMonth As String, stDay As String
        Dim cPos1 As Integer, cPos2 As Integer
        Dim i As Integer, r As Integer
        Dim aField As String, dt As String
        Dim iHour As Integer
        Dim stLine As String
        Dim stHour As String
        Dim stMin As String, stSec As String

        ' The dialog opens on the current log's name, and in its folder once a log has been saved
        ' or loaded; with an empty name the initial folder is left as it is.
        With saveFileDialog
            .Filter = "Log Files (*.adi)|*.adi"
            .FileName = stLogFileName
            If stLogFileName <> "" Then
                .InitialDirectory = System.IO.Path.GetDirectoryName(stLogFileName)
            End If
            ' Cancelling leaves the file, the modified flag and the stored log name unchanged.
            If .ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub
            If .FileName.Length > 0 Then
                aLogListStream = File.CreateText(.FileName)
                ' The lines before <EOH> are free header text. Programs that read ADIF skip
                ' everything up to that marker.
                aLogListStream.WriteLine(stDefaultName & " " & stVersion & " Log File (ADIF v1.00 Format)")
                aLogListStream.WriteLine("CTR is (C)2005 by Alex Sample - N0CALL")
                If txtCall.Text.Length > 0 Then aLogListStream.WriteLine("Log for Amateur Radio Station " & txtCall.Text)
                ' The save time is written in UTC, in the default string form of DateTime.
                aLogListStream.WriteLine("Saved: " & System.DateTime.UtcNow)
                aLogListStream.WriteLine("<EOH>")
                aLogListStream.WriteLine(" ")

                ' Rows are counted from logList, but the cells are read through grdLog(r, i).
                For r = 0 To logList.Rows.Count - 1
                    stLine = ""

                    For i = 0 To 20
                        aField = Trim(Convert.ToString(grdLog(r, i)))
                        ' Empty cells are skipped, so no zero-length tag is written and an empty
                        ' column never appears in the record.
                        If aField = "" Then GoTo NextField

                        Select Case i
                            Case 0
                                stLine = stLine & "<QSO_DATE:"
                                ' The separator is looked for in a fixed order, "/" then "." then
                                ' "-". The first and last positions of that character bound the
                                ' middle date part.
                                cPos1 = InStr(aField, "/")
                                If cPos1 > 0 Then
                                    cPos2 = InStrRev(aField, "/")
                                Else
                                    cPos1 = InStr(aField, ".")
                                    If cPos1 > 0 Then
                                        cPos2 = InStrRev(aField, ".")
                                    Else
                                        cPos1 = InStr(aField, "-")
                                        If cPos1 > 0 Then
                                            cPos2 = InStrRev(aField, "-")
                                        Else
                                            MsgBox("Unknown Date Format - must use [/], [.], or [-] format." & vbCr & _
                                            "Unable to save log file.", MsgBoxStyle.OkOnly, "Date Format Error")
                                            ' The log stays modified and is not recorded as saved.
                                            aLogListStream.Close()
                                            Exit Sub
                                        End If
                                    End If
                                End If
                                ' Whichever order is checked, dt is year, month, day. For a field
                                ' starting 3/7/ under MM/DD/YYYY, cPos1 = 2 and cPos2 = 4, stMonth
                                ' becomes "03", stDay becomes "07", and dt is the year followed by
                                ' "0307".
                                If mnuMMDDYYYY.Checked Then
                                    stDay = Mid(aField, cPos1 + 1, cPos2 - 1 - cPos1)
                                    If stDay.Length = 1 Then stDay = "0" & stDay
                                    stMonth = Mid(aField, 1, cPos1 - 1)
                                    If stMonth.Length = 1 Then stMonth = "0" & stMonth
                                    ' Only up to four characters after the last separator are
                                    ' taken as the year. This drops the time that follows a space.
                                    stYear = Mid(aField, cPos2 + 1, 4)
                                ElseIf mnuDDMMYYYY.Checked Then
                                    stMonth = Mid(aField, cPos1 + 1, cPos2 - 1 - cPos1)
                                    If stMonth.Length = 1 Then stMonth = "0" & stMonth
                                    stDay = Mid(aField, 1, cPos1 - 1)
                                    If stDay.Length = 1 Then stDay = "0" & stDay
                                    stYear = Mid(aField, cPos2 + 1, 4)
                                ElseIf mnuYYYYMMDD.Checked Then
                                    stYear = Mid(aField, 1, 4)
                                    stMonth = Mid(aField, cPos1 + 1, cPos2 - 1 - cPos1)
                                    If stMonth.Length = 1 Then stMonth = "0" & stMonth
                                    ' Trim removes the space before the time when the day has one
                                    ' digit. For a field with separators at 5 and 7, Mid(aField,
                                    ' 8, 2) is "7 ", which trims to "7" and pads to "07".
                                    stDay = Trim(Mid(aField, cPos2 + 1, 2))
                                    If stDay.Length = 1 Then stDay = "0" & stDay
                                ElseIf mnuYYYYDDMM.Checked Then
                                    stYear = Mid(aField, 1, 4)
                                    stDay = Mid(aField, cPos1 + 1, cPos2 - 1 - cPos1)
                                    If stDay.Length = 1 Then stDay = "0" & stDay
                                    stMonth = Trim(Mid(aField, cPos2 + 1, 2))
                                    If stMonth.Length = 1 Then stMonth = "0" & stMonth
                                End If
                                dt = stYear & stMonth & stDay
                                ' With two-digit month and day padding and a four-digit year, the
                                ' date value is eight characters long. The length prefix is
                                ' computed from dt, so an odd input still gives a consistent tag.
                                stLine = stLine & dt.Length & ">" & dt

                                ' The hour is the text between the first space and the first
                                ' colon. stMin takes the two characters after the first colon
                                ' (minutes) and stSec the two after the last colon (seconds). With
                                ' "3:05:09 PM" the hour becomes 15 and TIME_ON is "150509".
                                cPos1 = InStr(aField, ":")
                                cPos2 = InStrRev(aField, ":")
                                ' A date with no time gets no TIME_ON.
                                If cPos1 = 0 Then GoTo NextField
                                stLine = stLine & "<TIME_ON:"
                                ' When the field has no space, InStr gives 0, so the hour is read
                                ' from the first character up to the first colon.
                                stHour = Mid(aField, InStr(aField, " ") + 1, cPos1 - InStr(aField, " ") - 1)
                                If InStr(UCase(aField), "P") > 0 Then
                                    ' A "P" anywhere in the field adds 12 hours. "12 PM" reaches
                                    ' 24 and is set back to "12", while "1 PM" gives "13".
                                    iHour = Convert.ToInt32(stHour) + 12
                                    If iHour = 24 Then
                                        stHour = "12"
                                    Else
                                        stHour = Convert.ToString(iHour)
                                    End If
                                ElseIf InStr(UCase(aField), "A") > 0 Then
                                    ' For AM times only 12 becomes "00". Other hours keep their
                                    ' text and are zero-padded below, so "9:15:00 AM" gives
                                    ' "091500".
                                    iHour = Convert.ToInt32(stHour)
                                    If iHour = 12 Then
                                        stHour = "00"
                                    End If
                                End If
                                If stHour.Length = 1 Then stHour = "0" & stHour
                                stMin = Mid(aField, cPos1 + 1, 2)
                                stSec = Mid(aField, cPos2 + 1, 2)
                                dt = stHour & stMin & stSec
                                stLine = stLine & dt.Length & ">" & dt

                            Case 1
                                stLine = stLine & "<CALL:" & aField.Length & ">" & aField

                            Case 2
                                ' When the last dot sits beyond position 4, the character four
                                ' places from the end is removed. For "14.070.000" the last dot is
                                ' at 7, and the result is "14.070" followed by "000", giving
                                ' "14.070000". A value such as "14.070" is left unchanged.
                                If InStrRev(aField, ".") > 4 Then
                                    aField = Mid(aField, 1, aField.Length - 4) & Mid(aField, aField.Length - 2, 3)
                                End If
                                stLine = stLine & "<FREQ:" & aField.Length & ">" & aField

                            Case 3
                                stLine = stLine & "<MODE:" & aField.Length & ">" & aField

                            Case 4
                                ' Text after the first space is dropped, so "100 W" is written as
                                ' "100". A space at position 1 cannot occur because the cell was
                                ' trimmed.
                                If InStr(UCase(aField), " ") > 1 Then
                                    aField = Trim(Mid(aField, 1, InStr(aField, " ")))
                                End If
                                stLine = stLine & "<TX_PWR:" & aField.Length & ">" & aField

                            Case 5
                                stLine = stLine & "<RST_SENT:" & aField.Length & ">" & aField

                            Case 6
                                stLine = stLine & "<RST_RCVD:" & aField.Length & ">" & aField

                            Case 7
                                stLine = stLine & "<NAME:" & aField.Length & ">" & aField

                            Case 8
                                stLine = stLine & "<QTH:" & aField.Length & ">" & aField

                            Case 9
                                stLine = stLine & "<COMMENTS:" & aField.Length & ">" & aField

                            Case 10
                                ' Any value other than "YES", in any letter case, is written as
                                ' "N".
                                stLine = stLine & "<QSL_SENT:1>"
                                If UCase(aField) = "YES" Then
                                    stLine = stLine & "Y"
                                Else
                                    stLine = stLine & "N"
                                End If

                            Case 11
                                stLine = stLine & "<QSL_RCVD:1>"
                                If UCase(aField) = "YES" Then
                                    stLine = stLine & "Y"
                                Else
                                    stLine = stLine & "N"
                                End If

                            Case 12
                                stLine = stLine & "<BAND:" & aField.Length & ">" & aField

                            Case 13
                                stLine = stLine & "<OPERATOR:" & aField.Length & ">" & aField

                            Case 14
                                stLine = stLine & "<CONTEST_ID:" & aField.Length & ">" & aField

                            Case 15
                                stLine = stLine & "<STX:" & aField.Length & ">" & aField

                            Case 16
                                stLine = stLine & "<SRX:" & aField.Length & ">" & aField

                            Case 17
                                ' When the tag-name box is empty, the column is not written at
                                ' all, even when its cell has data.
                                If txtLogEditTag1.Text = "" Then GoTo NextField
                                ' Each Case is its own block, so ThisTag can be declared again in
                                ' every user-tag case.
                                Dim ThisTag As String
                                ThisTag = UCase(Trim(txtLogEditTag1.Text))
                                stLine = stLine & "<" & ThisTag & ":" & aField.Length & ">" & aField

                            Case 18
                                If txtLogEditTag2.Text = "" Then GoTo NextField
                                Dim ThisTag As String
                                ThisTag = UCase(Trim(txtLogEditTag2.Text))
                                stLine = stLine & "<" & ThisTag & ":" & aField.Length & ">" & aField

                            Case 19
                                If txtLogEditTag3.Text = "" Then GoTo NextField
                                Dim ThisTag As String
                                ThisTag = UCase(Trim(txtLogEditTag3.Text))
                                stLine = stLine & "<" & ThisTag & ":" & aField.Length & ">" & aField

                            Case 20
                                If txtLogEditTag4.Text = "" Then GoTo NextField
                                Dim ThisTag As String
                                ThisTag = UCase(Trim(txtLogEditTag4.Text))
                                stLine = stLine & "<" & ThisTag & ":" & aField.Length & ">" & aField

                        End Select
NextField:
                    Next i
                    ' A row whose cells are all empty builds no text and produces no record.
                    If Trim(stLine) <> "" Then
                        aLogListStream.WriteLine(stLine & "<EOR>")
                        aLogListStream.WriteLine(" ")
                    End If
                Next r
            End If
            ' The steps below run only after the dialog was confirmed and every row was written.
            ' They record this file as the current, unmodified log.
            aLogListStream.Flush()
            aLogListStream.Close()
            lblLogName.Text = .FileName
            lblLogModified.Visible = False
            boLogModified = False
            stLogFileName = saveFileDialog.FileName
            SaveIniFile()
        End With
    End Sub

    Private Sub mnuMMDDYYYY_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuMMDDYYYY.Click

        ' All four date-order handlers set their own item and clear the other three, so
        ' SaveLogFile finds one order checked. SaveIniFile is called at once after each change.
        mnuMMDDYYYY.Checked = True
        mnuDDMMYYYY.Checked = False
        mnuYYYYMMDD.Checked = False
        mnuYYYYDDMM.Checked = False
        SaveIniFile()

    End Sub

    Private Sub mnuDDMMYYYY_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuDDMMYYYY.Click

        mnuMMDDYYYY.Checked = False
        mnuDDMMYYYY.Checked = True
        mnuYYYYMMDD.Checked = False
        mnuYYYYDDMM.Checked = False
        SaveIniFile()

    End Sub

    Private Sub mnuYYYYMMDD_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuYYYYMMDD.Click

        mnuMMDDYYYY.Checked = False
        mnuDDMMYYYY.Checked = False
        mnuYYYYMMDD.Checked = True
        mnuYYYYDDMM.Checked = False
        SaveIniFile()

    End Sub

    Private Sub mnuYYYYDDMM_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuYYYYDDMM.Click

        mnuMMDDYYYY.Checked = False
        mnuDDMMYYYY.Checked = False
        mnuYYYYMMDD.Checked = False
        mnuYYYYDDMM.Checked = True
        SaveIniFile()

    End Sub

#End Region
#Region " History "

    ''' <summary>
    ''' Each history entry holds a frequency in its first 12 characters and a mode in characters 13
    ''' to 22. The entry is applied only while chkOnLine is checked.
    ''' </summary>
    Private Sub cboHistory_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cboHistory.SelectedIndexChanged
        Try

            ' And evaluates both sides. With no item selected, Items(-1) throws, and the outer
            ' Catch ends the handler without any change.
            If chkOnLine.Checked = True And Convert.ToString(cboHistory.Items(cboHistory.SelectedIndex)).Length > 0 Then
                txtFreqScroll.Text = Mid(Convert.ToString(cboHistory.Items(cboHistory.SelectedIndex)), 1, 12)
                txtFreqScroll.Visible = True
                ' inHistoryTimer is loaded with its maximum each time an entry is picked, and
                ' txtFreqScroll is shown.
                inHistoryTimer = inMaxHistoryTimer
                Try
                    Dim stMode As String
                    stMode = Trim(Mid(Convert.ToString(cboHistory.Items(cboHistory.SelectedIndex)), 13, 10))
                    ' A mode of one character or less is ignored, and cboMode keeps its current
                    ' text.
                    If stMode.Length > 1 Then
                        cboMode.Text = stMode
                    End If
                Catch
                End Try
            End If
        Catch
        End Try
    End Sub

#End Region
#Region " Buttons "

    Private Sub btnLock_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnLock.Click
        ProcessLock()
    End Sub

    ''' <summary>
    ''' The button's caption decides the direction of the toggle, so the caption and boUnlocked must
    ''' stay in step.
    ''' </summary>
    Private Sub ProcessLock()
        ' boUnlocked is True while the controls are usable. Pressing "Lock" sets it False and the
        ' lines below disable everything.
        With btnLock
            If .Text = "Lock" Then
                boUnlocked = False
                btnLock.Text = "Unlock"
                btnLock.BackColor = Color.Red
                btnLock.ForeColor = Color.White
            Else
                boUnlocked = True
                btnLock.Text = "Lock"
                btnLock.BackColor = Color.LightGreen
                btnLock.ForeColor = Color.Black
            End If
        End With

        btnVFO.Enabled = boUnlocked
        btnAB.Enabled = boUnlocked
        btnCtrlSave.Enabled = boUnlocked
        btnCtrlEdit.Enabled = boUnlocked
        btnCtrlLog.Enabled = boUnlocked
        vscBand.Enabled = boUnlocked
        txtFreq.Enabled = boUnlocked
        txtFreqScroll.Enabled = boUnlocked
        vscMem.Enabled = boUnlocked
        cboBand.Enabled = boUnlocked
        hscCoarse.Enabled = boUnlocked
        chkBandSpread.Enabled = boUnlocked
        vsc1m.Enabled = boUnlocked
        vsc100k.Enabled = boUnlocked
        vsc10k.Enabled = boUnlocked
        vsc1000.Enabled = boUnlocked
        vsc100.Enabled = boUnlocked
        vsc10.Enabled = boUnlocked
        ' On unlock, cboMode is enabled again only when chkUseCBOMode is checked. This keeps the
        ' rule that chkUseCBOMode_CheckStateChanged applies.
        If chkUseCBOMode.Checked = True Then
            cboMode.Enabled = boUnlocked
        End If
        chkUseCBOMode.Enabled = boUnlocked
        cboHistory.Enabled = boUnlocked
        cboScanType.Enabled = boUnlocked
        cboSliderRes.Enabled = boUnlocked
        txtTxOffset.Enabled = boUnlocked
        cboToneType.Enabled = boUnlocked
        cboTone.Enabled = boUnlocked
        cboDCS.Enabled = boUnlocked
        btnPlayWav.Enabled = boUnlocked
        tabList.Enabled = boUnlocked
        tabLog.Enabled = boUnlocked
        tabDX.Enabled = boUnlocked
        chkOnLine.Enabled = boUnlocked
        ' The radio selector is only switched while the form is offline, so locking or unlocking
        ' never enables it while chkOnLine is checked.
        If chkOnLine.Checked = False Then
            cboRadio.Enabled = boUnlocked
        End If
        btnBtnBar.Enabled = boUnlocked
        picBtnBar.Enabled = boUnlocked
        btnCtrlPTT.Enabled = boUnlocked
    End Sub

    Private Sub chkUseCBOMode_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles chkUseCBOMode.CheckedChanged
        cboMode.Enabled = chkUseCBOMode.Checked
    End Sub

#End Region

    Private Sub mnuClearHistory_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuClearHistory.Click
        ' Clearing is refused only when a scan is running and its type is the history scan.
        ' Because Or evaluates both sides, SelectedIndex is always read.
        If (inScanning = False) Or (cboScanType.SelectedIndex <> inScanHistory) Then
            cboHistory.Items.Clear()
            cboHistory.Visible = False
        Else
            MsgBox("Cannot clear the history list while scanning.", 0, "Clear Previous")
        End If

    End Sub

    Private Sub mnuAutoAnnounce_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles mnuAutoAnnounce.Click
        mnuAutoAnnounce.Checked = Not mnuAutoAnnounce.Checked
    End Sub

#Region " Scan Range "

    ''' <summary>
    ''' The field's current text is copied into the keypad input, txtKeyPadReturnType gets a marker
    ''' string naming this field, and the keypad is opened through EnableKeyPad.
    ''' </summary>
    Private Sub txtScanStart_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles txtScanStart.GotFocus
        txtFreqInput.Text = Trim(txtScanStart.Text)
        txtKeyPadReturnType.Text = "TXTSCANSTART"
        lblKeyPad.Text = "RANGE: START FREQ"
        EnableKeyPad()
    End Sub

    Private Sub txtScanEnd_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles txtScanEnd.GotFocus
        txtFreqInput.Text = Trim(txtScanEnd.Text)
        txtKeyPadReturnType.Text = "TXTSCANEND"
        lblKeyPad.Text = "RANGE: END FREQ"
        EnableKeyPad()
    End Sub

    ''' <summary>
    ''' The stored start and end are restored first, and then the OK handler runs. The restored
    ''' range is therefore checked and the panel hidden in the same way as a confirmed one.
    ''' </summary>
    Private Sub btnScanRangeCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnScanRangeCancel.Click
        txtScanStart.Text = txtScanOldStart.Text
        txtScanEnd.Text = txtScanOldEnd.Text
        btnScanRangeOK_Click(sender, e)
    End Sub

    Private Sub btnScanRangeOK_Click(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles btnScanRangeOK.Click
        Dim aEnd As Double, aStart As Double
        Dim sText As String

        ' UnformatFreq is applied to a copy of each text, so the boxes keep their formatted
        ' display.
        sText = txtScanStart.Text
        UnformatFreq(sText)
        aStart = Convert.ToInt64(sText)
        sText = txtScanEnd.Text
        UnformatFreq(sText)
        aEnd = Convert.ToInt64(sText)
        ' Equal start and end frequencies are rejected together with reversed ones. In both cases
        ' the panel stays open for correction.
        If aStart < aEnd Then
            With pnlScanRange
                .Visible = False
                .Left = 365
            End With
            ' The scan note shows at most the first nine characters of each frequency.
            SetScanNote("Scan: " & Trim(Mid(txtScanStart.Text, 1, 9)) & "-" & Trim(Mid(txtScanEnd.Text, 1, 9)))
        Else
            MsgBox("The Scan End freq must be greater than the Scan Start freq.", 0, "Start-Stop Error")
        End If

    End Sub

#End Region

#Region " Tones and DCS "
    Private Sub cboToneType_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles cboToneType.SelectedIndexChanged
        SendTone()
    End Sub

    Private Sub cboTone_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboTone.SelectedIndexChanged
        SendTone()
    End Sub

    Private Sub cboDCS_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDCS.SelectedIndexChanged
        SendTone()
    End Sub

    ''' <summary>
    ''' The radio family decides which tone-type indexes change what is visible. For Yaesu and Icom,
    ''' index 0 hides both lists, 1 and 2 show the tone list, and 3 shows the DCS list. For Kenwood
    ''' and Elecraft only indexes 0 and 1 change anything. Other radios keep the current visibility.
    ''' In every case TxTone is called afterwards, and any exception is dropped.
    ''' </summary>
    Private Sub SendTone()
        Try
            Select Case cboRadio.SelectedIndex
                Case inYaesu, inIcom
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

                Case inKen, inElecraft
                    Select Case cboToneType.SelectedIndex

                        Case 0
                            cboTone.Visible = False
                            cboDCS.Visible = False

                        Case 1
                            cboTone.Visible = True
                            cboDCS.Visible = False

                    End Select
            End Select

            TxTone()

        Catch
        End Try
    End Sub

#End Region
#Region " Delay "

    ' Make a delay of x milliseconds without using Sleep()

    Private Sub DelayTime(ByVal delayMs As Integer)
        ' The timer is disabled before Interval is set, so the new value takes effect from this
        ' call. Restarting it discards any tick left over from an earlier wait.
        With tmrDelay
            .Enabled = False
            .Interval = delayMs
            .Enabled = True
            ' Clearing the flag after enabling the timer does not lose the tick, because the Tick
            ' handler only runs on this thread while DoEvents pumps messages.
            boDelayTimeout = False
            While Not (boDelayTimeout)
                ' Other form events, including clicks and other timers, are processed during the
                ' wait. A handler can therefore run again before this call returns.
                System.Windows.Forms.Application.DoEvents()
            End While
            .Enabled = False
        End With
    End Sub

    Private Sub tmrDelay_Tick(ByVal sender As Object, ByVal e As System.EventArgs) _
            Handles tmrDelay.Tick
        ' The timer is stopped on its first tick, so each wait ends after a single interval.
        tmrDelay.Enabled = False
        boDelayTimeout = True
    End Sub
#End Region

End Class
