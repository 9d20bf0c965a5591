Imports System.IO

''' <summary>Jobs 20 and 21: the logbook's ADIF files and date formats, and its entries.</summary>
Public Class LogTests

    ''' <summary>Every row of the log grid as the user sees it, its 21 cells joined by "|".</summary>
    Private Shared Function Rows(ByVal p As ProgramUnderTest) As String()
        ' The row count comes from the bound DataTable; all 21 columns are read. In the asserts,
        ' column 0 is the date, 1 the call, 2 the frequency, 3 the mode, 12 the band and 15 the
        ' serial sent.
        Return p.UI(Function() Enumerable.Range(0, CType(p.Form.grdLog.DataSource, DataTable).Rows.Count).Select(
            Function(r) String.Join("|", Enumerable.Range(0, 21).Select(Function(c) Convert.ToString(p.Form.grdLog.Item(r, c))))).ToArray())
    End Function

    ''' <summary>Log-Options, Add on the Log tab; the call, date, serial sent and name typed, then OK.</summary>
    Private Shared Sub AddEntry(ByVal p As ProgramUnderTest, ByVal c As String, Optional ByVal dt As String = Nothing, Optional ByVal stx As String = Nothing)
        ' Date and serial are typed only when given, so otherwise the panel's defaults stay; the
        ' name is "Op " followed by the call.
        p.UI(Sub()
                 p.Form.tabCtrl.SelectedTab = p.Form.tabLog
                 p.Form.mnuLogAdd.PerformClick()
                 p.Form.txtLogEditCall.Text = c
                 If dt IsNot Nothing Then p.Form.txtLogEditDate.Text = dt
                 If stx IsNot Nothing Then p.Form.txtLogEditSTX.Text = stx
                 p.Form.txtLogEditName.Text = "Op " & c
                 p.Form.btnLogEditOK.PerformClick()
             End Sub)
    End Sub

    ''' <summary>
    ''' The name is fixed per test, so any file left by an earlier run is deleted first; File.Delete
    ''' does not fail when the file is missing.
    ''' </summary>
    Private Shared Function TempLog(ByVal name As String) As String
        Dim f As String = Path.Combine(Path.GetTempPath(), "ctr-logtests-" & name & ".adi")
        File.Delete(f)
        Return f
    End Function

    ''' <summary>
    ''' Each row chooses a date format and the same instant, 7 March 2024 14:05:09, written in that
    ''' format.
    ''' </summary>
    <Theory>
    <InlineData("mnuMMDDYYYY", "03/07/2024 14:05:09")>
    <InlineData("mnuDDMMYYYY", "07/03/2024 14:05:09")>
    <InlineData("mnuYYYYMMDD", "2024/03/07 14:05:09")>
    <InlineData("mnuYYYYDDMM", "2024/07/03 14:05:09")>
    Public Sub SavedLogIsReopenedAfterRestartWithTheSameEntries(ByVal menu As String, ByVal dt As String)
        Dim logFile As String = TempLog(menu)
        Dim before As String()
        Using p = ProgramUnderTest.StartNew()
            ' The menu item is read from the form's private field named "_" plus the menu name.
            Dim item As MenuItem = p.Field(Of MenuItem)("_" & menu)
            ' The format is chosen before entries are added, so the typed dates are read with it.
            p.UI(Sub() item.PerformClick())
            AddEntry(p, "W1AW", dt)
            p.UI(Sub()
                     p.Form.mnuLogAdd.PerformClick()
                     p.Form.txtLogEditCall.Text = "K2XX"
                     ' The second entry is on the same day at 15:10:09.
                     p.Form.txtLogEditDate.Text = dt.Replace("14:05", "15:10")
                     p.Form.txtLogEditTag1.Text = "sig"
                     p.Form.txtLogEditResult1.Text = "POTA"
                     p.Form.chkQSLS.Checked = True
                     p.Form.btnLogEditOK.PerformClick()
                 End Sub)
            before = Rows(p)
            p.Answer("Save As", logFile)
            p.UI(Sub() p.Form.mnuSaveLog.PerformClick())
            Assert.False(p.UI(Function() p.Form.lblLogModified.Visible))
        End Using
        Dim adif As String = File.ReadAllText(logFile)
        ' Whatever the display format, ADIF stores the date as 20240307 and the time as 140509;
        ' each field is written as <NAME:length>value, and SSB is the default mode.
        Assert.Contains("<QSO_DATE:8>20240307<TIME_ON:6>140509<CALL:4>W1AW<MODE:3>SSB", adif)
        Assert.Contains("<QSO_DATE:8>20240307<TIME_ON:6>151009<CALL:4>K2XX", adif)
        Assert.Contains("<QSL_SENT:1>Y<QSL_RCVD:1>N", adif)
        ' The user tag "sig" is saved upper-case as the SIG field holding POTA, right before the
        ' record's end.
        Assert.Contains("<SIG:4>POTA<EOR>", adif)
        ' Splitting on "<EOR>" gives one more piece than there are records, so 3 pieces mean 2
        ' records.
        Assert.Equal(2, adif.Split({"<EOR>"}, StringSplitOptions.None).Length - 1)

        ' After a restart the last log and the chosen date format come back.
        Using p = ProgramUnderTest.Start()
            Assert.Equal(logFile, p.UI(Function() p.Form.lblLogName.Text))
            Assert.True(p.Field(Of MenuItem)("_" & menu).Checked)
            Assert.Equal(before, Rows(p))
            ' The stored tag shows in upper case in the first tag box.
            Assert.Equal("SIG", p.UI(Function() p.Form.txtLogEditTag1.Text))
            ' Row 0 is the date in the chosen format, then the call, an empty frequency, SSB, and
            ' 59 for both reports.
            Assert.StartsWith(dt & "|W1AW||SSB||59|59|Op W1AW||", before(0))
            p.Answer("Open", logFile)
            p.UI(Sub() p.Form.mnuOpenLog.PerformClick())
            ' Opening again runs the Open dialog and gives the same rows.
            Assert.Contains(p.Dialogs, Function(d) d.StartsWith("Open"))
            Assert.Equal(before, Rows(p))
        End Using
    End Sub

    <Fact>
    Public Sub FourthEntryIsRefusedInDemoModeWhenAddedOrOpened()
        Dim logFile As String = TempLog("demo")
        Using p = ProgramUnderTest.StartNew()
            For Each c As String In {"W1AW", "K2XX", "N3YY"}
                AddEntry(p, c)
            Next
            ' A fourth Add is refused with a dialog, and the edit panel stays closed.
            p.UI(Sub() p.Form.mnuLogAdd.PerformClick())
            p.WaitForDialog("It is limited to 3 log entries.")
            Assert.False(p.UI(Function() p.Form.pnlEditLog.Visible))
            Assert.Equal({"W1AW", "K2XX", "N3YY"}, Rows(p).Select(Function(r) r.Split("|"c)(1)))
            p.Answer("Save As", logFile)
            p.UI(Sub() p.Form.mnuSaveLog.PerformClick())
            ' A fourth record added to the saved file by hand.
            File.AppendAllText(logFile, "<CALL:4>W4ZZ<EOR>" & vbCrLf)
            ' The dialogs are cleared, so the wait below matches only the one that Open raises.
            p.Dialogs.Clear()
            p.Answer("Open", logFile)
            p.UI(Sub() p.Form.mnuOpenLog.PerformClick())
            ' Opening a file with four records keeps the first three, with a different message
            ' from the one for Add.
            p.WaitForDialog("It is limited to 3 entries in the log.")
            Assert.Equal({"W1AW", "K2XX", "N3YY"}, Rows(p).Select(Function(r) r.Split("|"c)(1)))
        End Using
    End Sub

    <Fact>
    Public Sub CancelAtTheSavePromptKeepsTheModifiedLog()
        Using p = ProgramUnderTest.StartNew()
            AddEntry(p, "W1AW")
            ' Answers are used in order: Cancel for New's prompt, Cancel for Open's prompt, and No
            ' for the later Open.
            p.Answer("Save Log File", "Cancel", "Cancel", "No")
            p.UI(Sub() p.Form.mnuNewLog.PerformClick())
            p.UI(Sub() p.Form.mnuOpenLog.PerformClick())
            Assert.Equal(2, p.Dialogs.Where(Function(d) d.StartsWith("Save Log File: Demo Log has been modified.")).Count())
            Assert.DoesNotContain(p.Dialogs, Function(d) d.StartsWith("Open"))
            Assert.Equal("W1AW", Rows(p).Single().Split("|"c)(1))
            Assert.True(p.UI(Function() p.Form.lblLogModified.Visible))
            Dim logFile As String = TempLog("prompt")
            p.Answer("Open", logFile)
            ' Text before <EOH> is header; the one record holds only a call and a frequency.
            File.WriteAllText(logFile, "header" & vbCrLf & "<EOH><CALL:4>K2XX<FREQ:9>14.025000<EOR>")
            p.UI(Sub() p.Form.mnuOpenLog.PerformClick())
            ' The frequency is kept exactly as read, "14.025000", and every field missing from the
            ' file stays empty.
            Assert.Equal("|K2XX|14.025000||||||||||||||||||", Rows(p).Single())
            Assert.Equal(logFile, p.UI(Function() p.Form.lblLogName.Text))
        End Using
    End Sub

    <Fact>
    Public Sub BadDateOrSerialOrFileIsHandledAndHeaderTagsAreNoData()
        Using p = ProgramUnderTest.StartNew()
            Dim f = p.Form
            ' The date has spaces instead of a known separator, and the serial "12A" is no whole
            ' number.
            AddEntry(p, "W1AW", "03 07 2024 14:05:09", "12A")
            ' A date without a known separator stops the save: the log stays modified and unnamed.
            p.Answer("Save As", TempLog("baddate"))
            p.UI(Sub() f.mnuSaveLog.PerformClick())
            p.WaitForDialog("Date Format Error: Unknown Date Format")
            Assert.Equal("True|QSO Log", p.UI(Function() f.lblLogModified.Visible & "|" & f.lblLogName.Text))
            ' A serial sent that is no whole number starts the next entry's serial at 1.
            AddEntry(p, "K2XX")
            ' Column 15 is the serial sent.
            Assert.Equal("1", Rows(p)(1).Split("|"c)(15))

            Dim header As String = TempLog("header"), broken As String = TempLog("broken")
            ' The header's ADIF_VER and PROGRAMID tags sit before <EOH> and must not turn into
            ' entries or user tags.
            File.WriteAllText(header, "ADIF export" & vbCrLf & "<ADIF_VER:5>3.1.0 <PROGRAMID:4>TEST" & vbCrLf & "<EOH>" & vbCrLf & "<CALL:4>N3YY<EOR>")
            ' The file ends with "<EOR" and no closing ">".
            File.WriteAllText(broken, "header" & vbCrLf & "<EOH><CALL:4>W4ZZ<EOR")
            p.Answer("Save Log File", "No")
            ' The first Open gets the header file and the second the broken file; the log is
            ' modified, so the save prompt gets No.
            p.Answer("Open", header, broken)
            p.UI(Sub() f.mnuOpenLog.PerformClick())
            Assert.Equal("|N3YY|||||||||||||||||||", Rows(p).Single())
            ' Header tags leave the first user tag empty.
            Assert.Equal("", p.UI(Function() f.txtLogEditTag1.Text))
            p.UI(Sub() f.mnuOpenLog.PerformClick())
            p.WaitForDialog("Invalid Log File: Unable to read " & broken)
        End Using
    End Sub

    <Fact>
    Public Sub EntriesAreEditedSteppedCancelledAndDeleted()
        Using p = ProgramUnderTest.StartNew()
            For Each c As String In {"W1AW", "K2XX", "N3YY"}
                AddEntry(p, c)
            Next
            Dim f = p.Form
            ' Gives the panel's visibility, then the entry-number label and the call together,
            ' such as "True Entry 1/3  W1AW".
            Dim panel As Func(Of String) = Function() p.UI(Function() f.pnlEditLog.Visible & " " & f.lblLogEditEntryNum.Text & f.txtLogEditCall.Text)
            p.UI(Sub()
                     f.grdLog.CurrentRowIndex = 0
                     f.mnuLogEdit.PerformClick()
                 End Sub)
            Assert.Equal("True Entry 1/3  W1AW", panel())
            ' Editing a stored entry shows the selector and Delete but not Hold.
            Assert.True(p.UI(Function() f.hscLogEditSelect.Visible AndAlso f.btnLogEditDelete.Visible AndAlso Not f.btnLogEditHold.Visible))
            p.UI(Sub()
                     f.txtLogEditQTH.Text = "Newington, CT"
                     ' Apply saves entry 1 and moves the panel on to entry 2.
                     f.btnLogEditApply.PerformClick()
                 End Sub)
            Assert.Equal("True Entry 2/3  K2XX", panel())
            ' Setting the selector to 1 steps forward and -1 steps back, wrapping at both ends: 3
            ' goes on to 1, and 1 back to 3.
            p.UI(Sub() f.hscLogEditSelect.Value = 1)
            Assert.Equal("True Entry 3/3  N3YY", panel())
            p.UI(Sub() f.hscLogEditSelect.Value = 1)
            Assert.Equal("True Entry 1/3  W1AW", panel())
            p.UI(Sub() f.hscLogEditSelect.Value = -1)
            Assert.Equal("True Entry 3/3  N3YY", panel())
            ' Apply on the last entry would start a 4th, which demo mode refuses: the entry stays.
            p.UI(Sub()
                     f.txtLogEditRSTR.Text = "579"
                     ' Now stamps the current time, checked later as within a minute of UTC now.
                     f.btnLogEditNow.PerformClick()
                     f.btnLogEditApply.PerformClick()
                 End Sub)
            p.WaitForDialog("It is limited to 3 log entries.")
            Assert.Equal("True Entry 3/3  N3YY", panel())
            p.UI(Sub() f.btnLogEditOK.PerformClick())
            Assert.False(p.UI(Function() f.pnlEditLog.Visible))
            Dim seen As String() = Rows(p)
            ' From column 1: the call, an empty frequency, SSB, an empty column, 59 for both
            ' reports, the name and the QTH. The comma in "Newington, CT" is stored as "_".
            Assert.Equal("W1AW||SSB||59|59|Op W1AW|Newington_ CT|", String.Join("|", seen(0).Split("|"c).Skip(1).Take(9)))
            ' Column 6 is the report received, so "579" lands there.
            Assert.Equal("N3YY||SSB||59|579|Op N3YY||", String.Join("|", seen(2).Split("|"c).Skip(1).Take(9)))
            Assert.InRange(Date.Parse(seen(2).Split("|"c)(0), Globalization.CultureInfo.CurrentCulture), Date.UtcNow.AddMinutes(-1), Date.UtcNow.AddMinutes(1))

            ' Cancel of an edit keeps the entry; Cancel of a new entry drops it.
            p.UI(Sub()
                     f.grdLog.CurrentRowIndex = 1
                     f.mnuLogEdit.PerformClick()
                     f.txtLogEditName.Text = "changed"
                     ' Cancel of this edit restores K2XX's name, so the rows are unchanged.
                     f.btnLogEditCancel.PerformClick()
                 End Sub)
            Assert.Equal(seen, Rows(p))
            ' Three Delete Log Entry prompts follow: No, then Yes, then Yes from the edit panel.
            p.Answer("Delete Log Entry", "No", "Yes", "Yes")
            p.UI(Sub() f.mnuLogDelete.PerformClick())
            Assert.Equal(seen, Rows(p))
            ' This time the current row, index 1 (K2XX), is deleted.
            p.UI(Sub() f.mnuLogDelete.PerformClick())
            Assert.Equal({seen(0), seen(2)}, Rows(p))
            p.UI(Sub()
                     f.mnuLogAdd.PerformClick()
                     f.txtLogEditCall.Text = "W4ZZ"
                     ' Cancel of a new entry leaves no row behind.
                     f.btnLogEditCancel.PerformClick()
                 End Sub)
            Assert.Equal({seen(0), seen(2)}, Rows(p))
            p.UI(Sub()
                     f.grdLog.CurrentRowIndex = 0
                     f.mnuLogEdit.PerformClick()
                     ' Delete in the edit panel removes the entry shown and closes the panel.
                     f.btnLogEditDelete.PerformClick()
                 End Sub)
            Assert.Equal({seen(2)}, Rows(p))
            Assert.False(p.UI(Function() f.pnlEditLog.Visible))
            Assert.Equal(3, p.Dialogs.Where(Function(d) d.StartsWith("Delete Log Entry: Are you sure you want to delete the ")).Count())
        End Using
    End Sub

    <Fact>
    Public Sub EntryFromTheKeyTabIsHeldThenReopened()
        Using p = ProgramUnderTest.StartNew()
            Dim f = p.Form
            ' Gives the selected tab's text, every tab's text and whether the edit panel shows.
            Dim tabs As Func(Of String) = Function() p.UI(Function() f.tabCtrl.SelectedTab.Text & ":" & String.Join(",", f.tabCtrl.TabPages.Cast(Of TabPage).Select(Function(t) t.Text)) & ":" & f.pnlEditLog.Visible)
            p.UI(Sub()
                     ' With the combo's mode in use, "CWR" becomes "CW" in the entry; the band
                     ' combo's text ends up in column 12.
                     f.chkUseCBOMode.Checked = True
                     f.cboMode.Text = "CWR"
                     f.cboBand.SelectedIndex = 3
                     f.tabCtrl.SelectedTab = f.tabKey
                     f.btnKey2Log.PerformClick()
                 End Sub)
            Assert.Equal("Log:Ctrl,Log,List,DX,Key:True", tabs())
            ' An entry begun from the Key tab offers Hold, with no selector and no Delete.
            Assert.True(p.UI(Function() f.btnLogEditHold.Visible AndAlso Not f.hscLogEditSelect.Visible AndAlso Not f.btnLogEditDelete.Visible))
            p.UI(Sub()
                     f.txtLogEditCall.Text = "W1AW"
                     ' Hold closes the panel and returns to the Key tab.
                     f.btnLogEditHold.PerformClick()
                 End Sub)
            Assert.Equal("Key:Ctrl,Log,List,DX,Key:False", tabs())
            ' Pressing Key to Log again reopens the held entry, call included.
            p.UI(Sub() f.btnKey2Log.PerformClick())
            Assert.Equal("Log:Ctrl,Log,List,DX,Key:True", tabs())
            Assert.Equal("W1AW", p.UI(Function() f.txtLogEditCall.Text))
            ' Cancel of this edit keeps the held entry.
            p.UI(Sub()
                     f.txtLogEditName.Text = "Hiram"
                     f.btnLogEditCancel.PerformClick()
                 End Sub)
            Assert.Equal("Key:Ctrl,Log,List,DX,Key:False", tabs())
            ' Columns 1 to 12: W1AW, no frequency, CW, 599 for both reports, QSL sent and received
            ' "No", and the band.
            Assert.Equal("W1AW||CW||599|599||||No|No|" & p.UI(Function() f.cboBand.Text), String.Join("|", Rows(p).Single().Split("|"c).Skip(1).Take(12)))
            ' After Cancel the return box is empty.
            Assert.Equal("", p.UI(Function() f.txtLogEditReturn.Text))
        End Using
    End Sub

    <Fact>
    Public Sub DuplicateUserTagIsRefused()
        Using p = ProgramUnderTest.StartNew()
            Dim f = p.Form
            p.UI(Sub()
                     f.tabCtrl.SelectedTab = f.tabLog
                     f.mnuLogAdd.PerformClick()
                     f.txtLogEditCall.Text = "W1AW"
                     ' "qrp" and "QRP" count as duplicates, so case does not matter.
                     f.txtLogEditTag1.Text = "qrp"
                     f.txtLogEditTag2.Text = "QRP"
                     ' OK and Cancel are each refused with the duplicate message, leaving the
                     ' panel open.
                     f.btnLogEditOK.PerformClick()
                     f.btnLogEditCancel.PerformClick()
                 End Sub)
            Assert.Equal(2, p.Dialogs.Where(Function(d) d.StartsWith("Duplicate User Tag: There are duplicate user tags in this entry.")).Count())
            Assert.True(p.UI(Function() f.pnlEditLog.Visible))
            ' While the panel is open the new entry's row is already in the grid, with an empty
            ' call.
            Assert.Equal("", Rows(p).Single().Split("|"c)(1))
            p.UI(Sub()
                     f.txtLogEditTag2.Text = "sig"
                     f.txtLogEditResult2.Text = "POTA"
                     f.btnLogEditOK.PerformClick()
                 End Sub)
            Assert.False(p.UI(Function() f.pnlEditLog.Visible))
            ' Both tags are stored in upper case.
            Assert.Equal("QRP SIG", p.UI(Function() f.txtLogEditTag1.Text & " " & f.txtLogEditTag2.Text))
            ' Column 18 holds POTA, the result typed for the second tag.
            Assert.Equal("W1AW POTA", String.Join(" ", Rows(p).Single().Split("|"c).Where(Function(v, i) i = 1 OrElse i = 18)))
        End Using
    End Sub

    <Fact>
    Public Sub CtrlTabLogsTheRadiosFrequencyModeAndBandAndUpdateRereadsThem()
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            ' Mode 2 shows as CW on the form.
            radio.FrequencyHz(0) = 14025000 : radio.Mode(0) = 2
            p.OnLine(radio)
            Dim f = p.Form
            ' Gives the selected tab, the panel's visibility, the call, the trimmed frequency, the
            ' mode and the band.
            Dim entry As Func(Of String) = Function() p.UI(Function() String.Join("|", f.tabCtrl.SelectedTab.Text, f.pnlEditLog.Visible, f.txtLogEditCall.Text, Trim(f.txtLogEditFreq.Text), f.cboLogEditMode.Text, f.cboLogEditBand.Text))
            p.WaitFor(Function() f.txtFreq.Text = "  14.025.000" AndAlso f.cboMode.Text = "CW", "the radio's frequency and mode")
            Assert.True(p.UI(Function() f.btnCtrlLog.Visible))
            p.UI(Sub() f.btnCtrlLog.PerformClick())
            ' Log on the Ctrl tab fills the frequency, mode and band from the radio and leaves the
            ' call empty.
            Assert.Equal("Log|True||14.025.000|CW|20 m", entry())
            p.UI(Sub()
                     f.txtLogEditCall.Text = "W1AW"
                     ' Hold returns to the Ctrl tab and keeps the typed call.
                     f.btnLogEditHold.PerformClick()
                 End Sub)
            Assert.Equal("Ctrl|False|W1AW|14.025.000|CW|20 m", entry())
            ' Pressing Log again reopens the held entry.
            p.UI(Sub() f.btnCtrlLog.PerformClick())
            Assert.Equal("Log|True|W1AW|14.025.000|CW|20 m", entry())

            ' Update reads the radio again.
            radio.FrequencyHz(0) = 7074000 : radio.Mode(0) = 0
            ' Mode 0 shows as LSB.
            p.WaitFor(Function() f.txtFreq.Text = "   7.074.000" AndAlso f.cboMode.Text = "LSB", "the radio's new frequency and mode")
            p.UI(Sub() f.btnLogEditUpdate.PerformClick())
            ' Update reads the radio again: 7.074 MHz gives "40 m", and LSB is logged as SSB.
            Assert.Equal("Log|True|W1AW|7.074.000|SSB|40 m", entry())
            p.UI(Sub() f.btnLogEditOK.PerformClick())
            Assert.Equal("Ctrl|False", String.Join("|", entry().Split("|"c).Take(2)))
            Assert.Equal("W1AW|7.074.000|SSB", String.Join("|", Rows(p).Single().Split("|"c).Skip(1).Take(3)))
            ' Column 12 is the band.
            Assert.Equal("40 m", Rows(p).Single().Split("|"c)(12))
        End Using
    End Sub

End Class
