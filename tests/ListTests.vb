Imports System.IO

''' <summary>Jobs 17-19: the memory list's files, its editing and tuning from it.</summary>
Public Class ListTests

    ''' <summary>
    ''' The only row a new list has, written the way Rows renders it.
    ''' </summary>
    Private Const Seed As String = "1|WWV-5|   5.000.000|AM"

    ''' <summary>Every row of the list grid as "M#|Name|RxFreq|RxMode", or its first cols
    ''' columns.</summary>
    Private Shared Function Rows(ByVal p As ProgramUnderTest, Optional ByVal cols As Integer = 4) As String()
        ' The row count comes from the grid's binding manager for its DataSource, so only bound
        ' rows count; Convert.ToString turns DBNull cells into "". With cols = 10 the shift,
        ' offset, tone type, tone, show and notes columns follow.
        Return p.UI(Function() Enumerable.Range(0, p.Form.grdList.BindingContext(p.Form.grdList.DataSource).Count).Select(
            Function(r) String.Join("|", Enumerable.Range(0, cols).Select(Function(c) Convert.ToString(p.Form.grdList.Item(r, c))))).ToArray())
    End Function

    ''' <summary>List tab, then a List-Options menu item.</summary>
    Private Shared Sub Menu(ByVal p As ProgramUnderTest, ByVal item As Func(Of MenuItem))
        ' Tab index 2 is the List tab, as EditPanelAddsEditsAndCancels confirms; the menu item is
        ' fetched inside the same UI call.
        p.UI(Sub()
                 p.Form.tabCtrl.SelectedIndex = 2
                 item().PerformClick()
             End Sub)
    End Sub

    ''' <summary>List-Options > Add, the edit panel filled as a user does, then OK. The frequency
    ''' is set as the keypad's finished entry sets it (formatted).</summary>
    Friend Shared Sub AddRow(ByVal p As ProgramUnderTest, ByVal name As String, ByVal freq As String, ByVal mode As String)
        ' Add opens the edit panel on a new row; freq must already be in the display format, such
        ' as "  14.200.000".
        Menu(p, Function() p.Form.mnuListAdd)
        p.UI(Sub()
                 p.Form.txtListName.Text = name
                 p.Form.txtListRxFreq.Text = freq
                 p.Form.cboListRxMode.Text = mode
                 p.Form.btnListEditOk.PerformClick()
             End Sub)
    End Sub

    ''' <summary>Adds an FM row with offset, tone and notes through the edit panel.</summary>
    Private Shared Sub AddRepeater(ByVal p As ProgramUnderTest)
        Menu(p, Function() p.Form.mnuListAdd)
        ' The offset "-0.6" is stored as shift "-" and offset "0.6", and tone type index 1 shows
        ' as "T-Encode" (see the row checked in SavedListOpensAgainWithSameRowsAndAfterRestart).
        p.UI(Sub()
                 p.Form.txtListName.Text = "Repeater"
                 p.Form.txtListRxFreq.Text = " 146.520.000"
                 p.Form.cboListRxMode.Text = "FM"
                 p.Form.txtListOffset.Text = "-0.6"
                 p.Form.cboListToneType.SelectedIndex = 1
                 p.Form.cboListTone.Text = "88.5"
                 p.Form.txtListNotes.Text = "Club"
                 p.Form.btnListEditOk.PerformClick()
             End Sub)
    End Sub

    ''' <summary>Runs test with the path of a .csv file in the temp folder, deleted afterwards.</summary>
    Private Shared Sub WithCsv(ByVal test As Action(Of String))
        ' A new GUID in the name gives each call its own file in the temp folder.
        Dim file As String = Path.Combine(Path.GetTempPath(), "ctr-list-" & Guid.NewGuid().ToString("N") & ".csv")
        Try
            test(file)
        Finally
            ' Finally removes the file even when test fails; File.Delete does not throw for a file
            ' that does not exist.
            System.IO.File.Delete(file)
        End Try
    End Sub

    <Fact>
    Public Sub SavedListOpensAgainWithSameRowsAndAfterRestart()
        WithCsv(Sub(file)
                    Dim built As String()
                    Using p = ProgramUnderTest.StartNew()
                        AddRow(p, "20m net", "  14.200.000", "USB")
                        AddRepeater(p)
                        ' All ten columns are kept, so the reopened list and the restart are
                        ' compared in full.
                        built = Rows(p, 10)
                        ' Row 3 follows the seed and the 20m net row; the offset entered as "-0.6"
                        ' appears as "-" and "0.6".
                        Assert.Equal("3|Repeater| 146.520.000|FM|-|0.6|T-Encode|88.5|Name|Club", built(2))
                        p.Answer("Save As", file)
                        p.UI(Sub() p.Form.mnuSaveList.PerformClick())
                        ' A successful save clears the modified marker.
                        Assert.False(p.UI(Function() p.Form.lblListModified.Visible))
                        p.UI(Sub() p.Form.mnuNewList.PerformClick())
                        ' Once saved, New goes back to the seed row alone.
                        Assert.Equal({Seed}, Rows(p))
                        p.Answer("Open", file)
                        p.UI(Sub() p.Form.mnuOpenList.PerformClick())
                        Assert.Equal(built, Rows(p, 10))
                        ' Row 1 is made current before the program closes; the restart shows it
                        ' again.
                        p.UI(Sub() p.Form.grdList.CurrentRowIndex = 1)
                    End Using
                    ' On this second run the list file, its name in lblListName and the current
                    ' row are all as the first run left them.
                    Using p = ProgramUnderTest.Start()
                        Assert.Equal(built, Rows(p, 10))
                        Assert.Equal(file, p.UI(Function() p.Form.lblListName.Text))
                        Assert.Equal(1, p.UI(Function() p.Form.grdList.CurrentRowIndex))
                    End Using
                End Sub)
    End Sub

    <Fact>
    Public Sub EditPanelAddsEditsAndCancels()
        Using p = ProgramUnderTest.StartNew()
            AddRow(p, "20m net", "  14.200.000", "USB")
            ' A new row gets the next number: the seed is M#1, so it gets M#2.
            Assert.Equal({Seed, "2|20m net|  14.200.000|USB"}, Rows(p))
            Assert.False(p.UI(Function() p.Form.pnlEditList.Visible))
            Assert.True(p.UI(Function() p.Form.lblListModified.Visible))
            ' After OK the List tab stays selected.
            Assert.True(p.UI(Function() p.Form.tabCtrl.SelectedIndex = 2 AndAlso p.Form.tabCtrl.SelectedTab Is p.Form.tabList))

            ' Add, then Cancel: the new row goes again.
            Menu(p, Function() p.Form.mnuListAdd)
            Assert.True(p.UI(Function() p.Form.pnlEditList.Visible))
            p.UI(Sub() p.Form.btnListEditCancel.PerformClick())
            ' Cancel on an Add removes the row that Add created, leaving two rows.
            Assert.Equal(2, Rows(p).Length)

            ' Edit row 1 through the row picker, Apply keeps the panel open, OK closes it.
            Menu(p, Function() p.Form.mnuListEdit)
            ' Choosing index 0 in the row picker loads row 1 into the panel's fields.
            p.UI(Sub() p.Form.cboEditListHeader.SelectedIndex = 0)
            Assert.Equal("WWV-5", p.UI(Function() p.Form.txtListName.Text))
            p.UI(Sub()
                     p.Form.txtListName.Text = "WWV"
                     ' Apply writes the change into the grid at once but keeps the panel open.
                     p.Form.btnListEditApply.PerformClick()
                 End Sub)
            Assert.Equal("1|WWV|   5.000.000|AM", Rows(p)(0))
            Assert.True(p.UI(Function() p.Form.pnlEditList.Visible))
            p.UI(Sub()
                     p.Form.cboListRxMode.Text = "USB"
                     p.Form.btnListEditOk.PerformClick()
                 End Sub)
            Assert.Equal({"1|WWV|   5.000.000|USB", "2|20m net|  14.200.000|USB"}, Rows(p))
            Assert.False(p.UI(Function() p.Form.pnlEditList.Visible))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteRenumbersRows()
        Using p = ProgramUnderTest.StartNew()
            AddRow(p, "20m net", "  14.200.000", "USB")
            AddRow(p, "Repeater", " 146.520.000", "FM")
            ' Row 0 is the seed; once the Delete Row prompt gets "Yes", the rows left are numbered
            ' again from 1.
            p.UI(Sub() p.Form.grdList.CurrentRowIndex = 0)
            p.Answer("Delete Row", "Yes")
            Menu(p, Function() p.Form.mnuListDel)
            Assert.Equal({"1|20m net|  14.200.000|USB", "2|Repeater| 146.520.000|FM"}, Rows(p))
        End Using
    End Sub

    <Fact>
    Public Sub FourthRowIsRefusedInDemoMode()
        WithCsv(Sub(file)
                    ' A header line and four rows; frequencies in the file lack the left padding
                    ' the grid shows.
                    System.IO.File.WriteAllLines(file, {"Name,RxFreq,RxMode,Shift,Offset,TnType,TnCode,Show,Notes",
                                                        "A,1.000.000,AM,,,,,,", "B,2.000.000,AM,,,,,,", "C,3.000.000,AM,,,,,,", "D,4.000.000,AM,,,,,,"})
                    Using p = ProgramUnderTest.StartNew()
                        p.Answer("Open", file)
                        p.UI(Sub() p.Form.mnuOpenList.PerformClick())
                        ' Only the first three rows load, with a demo-limit dialog.
                        Assert.Equal({"1|A|   1.000.000|AM", "2|B|   2.000.000|AM", "3|C|   3.000.000|AM"}, Rows(p))
                        Assert.Contains(p.Dialogs, Function(d) d.StartsWith("DEMO VERSION LIMIT:"))
                        Menu(p, Function() p.Form.mnuListAdd)
                        ' Add with three rows gives a second limit dialog and opens no edit panel.
                        Assert.Equal(2, p.Dialogs.FindAll(Function(d) d.StartsWith("DEMO VERSION LIMIT:")).Count)
                        Assert.Equal(3, Rows(p).Length)
                        Assert.False(p.UI(Function() p.Form.pnlEditList.Visible))
                    End Using
                End Sub)
    End Sub

    <Fact>
    Public Sub SortOrdersByTheChosenColumn()
        Using p = ProgramUnderTest.StartNew()
            AddRow(p, "Net", "  14.200.000", "USB")
            AddRow(p, "Alpha", " 146.520.000", "FM")
            Menu(p, Function() p.Form.mnuListSortName)
            ' Each sort numbers the rows again from 1; by name the order is Alpha, Net, WWV-5.
            Assert.Equal({"1|Alpha| 146.520.000|FM", "2|Net|  14.200.000|USB", "3|WWV-5|   5.000.000|AM"}, Rows(p))
            Menu(p, Function() p.Form.mnuListSortRxFreq)
            ' The padded frequency strings order as 5, 14.2 and 146.52 MHz.
            Assert.Equal({"1|WWV-5|   5.000.000|AM", "2|Net|  14.200.000|USB", "3|Alpha| 146.520.000|FM"}, Rows(p))
            Menu(p, Function() p.Form.mnuListSortRxMode)
            ' By mode the order is AM, FM, USB.
            Assert.Equal({"1|WWV-5|   5.000.000|AM", "2|Alpha| 146.520.000|FM", "3|Net|  14.200.000|USB"}, Rows(p))
        End Using
    End Sub

    <Fact>
    Public Sub PriorityMarksSetAndClearTheStar()
        Using p = ProgramUnderTest.StartNew()
            AddRow(p, "Net", "  14.200.000", "USB")
            ' After AddRow the new row is current, so the toggle marks Net.
            Menu(p, Function() p.Form.mnuListToggleSel)
            Assert.Equal("2|* Net|  14.200.000|USB", Rows(p)(1))
            ' Marking puts "* " before the name; Select All marks every row, and Unselect All
            ' clears every mark.
            Menu(p, Function() p.Form.mnuListSelAll)
            Assert.Equal({"1|* WWV-5|   5.000.000|AM", "2|* Net|  14.200.000|USB"}, Rows(p))
            Menu(p, Function() p.Form.mnuListUnSel)
            Assert.Equal({Seed, "2|Net|  14.200.000|USB"}, Rows(p))
            ' Ticking the priority box in the edit panel sets the same "* " mark once OK is
            ' pressed.
            Menu(p, Function() p.Form.mnuListEdit)
            p.UI(Sub()
                     p.Form.chkListPriority.CheckState = CheckState.Checked ' as a tap sets it
                     p.Form.btnListEditOk.PerformClick()
                 End Sub)
            Assert.Equal("1|* WWV-5|   5.000.000|AM", Rows(p)(0))
        End Using
    End Sub

    <Fact>
    Public Sub CancelAtTheSavePromptKeepsTheList()
        Using p = ProgramUnderTest.StartNew()
            AddRow(p, "Net", "  14.200.000", "USB")
            Dim built = Rows(p)
            ' The list is modified, so New and Open each raise the Save List File prompt; with no
            ' answer given, neither goes on: no Open dialog, and the rows stay.
            p.UI(Sub() p.Form.mnuNewList.PerformClick())
            p.UI(Sub() p.Form.mnuOpenList.PerformClick())
            Assert.Equal(2, p.Dialogs.FindAll(Function(d) d.StartsWith("Save List File:")).Count)
            Assert.DoesNotContain(p.Dialogs, Function(d) d.StartsWith("Open:"))
            Assert.Equal(built, Rows(p))
            ' Open works again afterwards: No at the prompt, then the file dialog.
            p.Answer("Save List File", "No")
            p.UI(Sub() p.Form.mnuOpenList.PerformClick())
            Assert.Contains(p.Dialogs, Function(d) d.StartsWith("Open:"))
        End Using
    End Sub

    <Fact>
    Public Sub RowsTuneTheRadioFromTheEditPanelATapAndTheMemorySpinner()
        ' Rows are seed M#1, 20m net M#2 and Repeater M#3; the radio starts at 14.250.000.
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            AddRow(p, "20m net", "  14.200.000", "USB")
            AddRepeater(p)
            p.OnLine(radio)
            p.WaitFor(Function() p.Form.txtFreq.Text = "  14.250.000", "the radio's frequency")
            Dim f = p.Form
            ' The radio's frequency and mode, and the name, notes and memory number shown.
            Dim tuned As Action(Of String, String) = Sub(hzMode, shown)
                                                         ' The mode numbers seen here are 8 for the FM row, 1
                                                         ' for the USB row and 4 for the AM row.
                                                         p.WaitFor(Function() radio.FrequencyHz(0) & " " & radio.Mode(0) = hzMode, "the radio at " & hzMode)
                                                         Assert.Equal(shown, p.UI(Function() f.lblName.Text & "|" & f.lblNotes.Text & "|" & f.lblMem.Text))
                                                     End Sub

            ' Send to radio from the edit panel of the FM row: frequency, mode, tone and offset.
            p.UI(Sub() f.grdList.CurrentRowIndex = 2)
            Menu(p, Function() f.mnuListEdit)
            ' The Send to radio button shows in the edit panel here, with the radio on line.
            Assert.True(p.UI(Function() f.btnEditSend2Radio.Visible))
            p.UI(Sub() f.btnEditSend2Radio.PerformClick())
            tuned("146520000 8", "Repeater|Club|M#3")
            ' The offset -0.6 MHz reaches the radio as shift minus and 600000 Hz, with tone 88.5.
            p.WaitFor(Function() String.Join(" ", radio.ToneMode, radio.Tone, radio.Shift, radio.OffsetHz) = "tone 88.5 minus 600000", "the tone and offset")
            p.UI(Sub() f.btnListEditCancel.PerformClick())

            ' A tap on a row with Track Selected ticked.
            Assert.True(p.UI(Function() f.mnuTrackSelected.Checked))
            p.UI(Sub()
                     f.grdList.CurrentRowIndex = 1
                     ' OnClick is called on the grid as a tap would, with row index 1 current.
                     ProgramUnderTest.Raise(f.grdList, "OnClick", EventArgs.Empty)
                 End Sub)
            ' The 20m net row has no notes, hence the empty middle field.
            tuned("14200000 1", "20m net||M#2")

            ' The memory spinner steps the list (scan type List), or to the next or previous "*" row (Priority).
            p.WaitFor(Function() f.vscMem.Enabled, "the memory spinner")
            ' Row, scan type and spinner value are set in one UI call, so the step starts from the
            ' chosen row under the chosen scan type.
            Dim spin As Action(Of Integer, Integer, Integer) = Sub(row, scanType, value) p.UI(Sub()
                                                                                                f.grdList.CurrentRowIndex = row
                                                                                                f.cboScanType.SelectedIndex = scanType
                                                                                                f.vscMem.Value = value
                                                                                            End Sub)
            ' Scan type 4: from M#2 a value of -1 steps to the previous row, M#1.
            spin(1, 4, -1)
            tuned("5000000 4", "WWV-5||M#1")
            p.UI(Sub()
                     ' Marks rows 0 and 2, so under Priority only M#1 and M#3 are stops.
                     For Each row As Integer In {0, 2}
                         f.grdList.CurrentRowIndex = row
                         f.mnuListToggleSel.PerformClick()
                     Next
                 End Sub)
            ' Scan type 5: from M#2, +1 goes to the next marked row M#3, and -1 goes back to M#1.
            spin(1, 5, 1)
            tuned("146520000 8", "* Repeater|Club|M#3")
            spin(1, 5, -1)
            tuned("5000000 4", "* WWV-5||M#1")
        End Using
    End Sub

    <Fact>
    Public Sub CtrlTabSavesTheRadiosFrequencyAndEditsTheMatchingRow()
        Using radio As New Radio("Yaesu", "FT-817"), p = ProgramUnderTest.StartNew()
            ' The radio is preset to 146.52 MHz with mode 8, which the form shows as FM.
            radio.FrequencyHz(0) = 146520000 : radio.Mode(0) = 8
            p.OnLine(radio)
            Dim f = p.Form
            ' Each opens the edit panel on the List tab; OK returns to the Ctrl tab.
            Dim typeAndOk As Action(Of TextBox, String) = Sub(box, text)
                                                             Assert.True(p.UI(Function() f.tabCtrl.SelectedTab Is f.tabList AndAlso f.pnlEditList.Visible))
                                                             p.UI(Sub()
                                                                      box.Text = text
                                                                      f.btnListEditOk.PerformClick()
                                                                  End Sub)
                                                             Assert.True(p.UI(Function() f.tabCtrl.SelectedTab Is f.tabControl AndAlso Not f.pnlEditList.Visible))
                                                         End Sub
            ' No row holds 146.520.000 yet; Save is offered, and once the row exists Edit is (see
            ' the wait for btnCtrlEdit).
            p.WaitFor(Function() f.txtFreq.Text = " 146.520.000" AndAlso f.cboMode.Text = "FM" AndAlso f.btnCtrlSave.Visible, "the radio's frequency")
            p.UI(Sub()
                     f.cboToneType.SelectedIndex = 1
                     f.cboTone.Text = "88.5"
                     ' The tone type and tone chosen on the Ctrl tab go into the new row.
                     f.btnCtrlSave.PerformClick()
                 End Sub)
            typeAndOk(f.txtListName, "Repeater")
            ' The new row is M#2, with no shift or offset, "T-Encode" 88.5, show "Name" and no
            ' notes.
            Assert.Equal("2|Repeater| 146.520.000|FM|||T-Encode|88.5|Name|", Rows(p, 10)(1))

            ' The form finds the new row for the radio's frequency and shows its name and number.
            p.WaitFor(Function() f.btnCtrlEdit.Visible AndAlso f.lblName.Text = "Repeater" AndAlso f.lblMem.Text = "M#2", "the matching row")
            p.UI(Sub() f.btnCtrlEdit.PerformClick())
            ' Edit opens the panel on that matching row.
            Assert.Equal("Repeater", p.UI(Function() f.txtListName.Text))
            typeAndOk(f.txtListNotes, "Club")
            Assert.Equal("2|Repeater| 146.520.000|FM|||T-Encode|88.5|Name|Club", Rows(p, 10)(1))
        End Using
    End Sub

End Class
