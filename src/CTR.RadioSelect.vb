' Configures the form for the chosen transceiver and takes the radio link on or off line. Picking
' a maker in cboRadio empties and refills the model, mode and tone lists and resets the VFO mode
' arrays. For Yaesu it then selects the FT-817 entry, which runs cboModel_SelectedIndexChanged to
' load that model's mode list, tone lists and S-meter range; for Icom, picking a model sets the
' CI-V address. Both selection handlers end in SetBandRange and share lblName, stDefaultName and
' stRadioModel as the shown and stored radio name. Going on line reads cboRadio again for the
' model name and opens the serial port or the TCP/IP link, as boComMode decides.
Imports Microsoft.Win32
Imports System.IO.Ports
Imports System.Data.SqlClient
Imports System.Globalization.CultureInfo
Imports System.Drawing.Color
Imports SerialNET

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Takes the radio link on line or off line. While boOnLineBusy is True the handler returns
    ''' at once. boOnLineBusy is set for the whole body and cleared only at the end, so events
    ''' raised by the control changes made here do not run a second switch partway through.
    ''' </summary>
    Private Sub chkOnLine_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkOnLine.CheckedChanged
        'off line change
        If (boOnLineBusy) Then Exit Sub
        boOnLineBusy = True
        ' Checked is read after the change has been made, so False means the user has just asked
        ' to go off line and True means on line.
        Select Case chkOnLine.Checked
            Case False
                ' Off line, scanning and polling are stopped and PTT is released while the link is
                ' still open. PTT is released only when one of the two PTT menu options is
                ' checked; with neither checked SetPTTState is not called.
                SetScanMode(False)
                DisablePolling()
                If (mnuHardwarePTT.Checked = True Or mnuSoftwarePTT.Checked = True) Then SetPTTState(False)

                ' boComMode picks the transport: False is the serial port and True is the TCP/IP
                ' connection. The same test chooses the transport when going on line, so the open
                ' and close paths must stay in step.
                If (Not boComMode) Then
                    CloseComPort() 'set state on LINE change
                Else
                    RadioTCPIPConn(False)
                End If

                'change state of the split button (turn off)
                With Me.btnCtrlSplit
                    ' Copying btnAB's colours gives the split button an unpressed look. boSplitOn
                    ' is cleared at the same time, so the flag and the colours agree when the
                    ' radio comes back on line.
                    .BackColor = btnAB.BackColor : .ForeColor = btnAB.ForeColor
                    boSplitOn = False
                End With

                'turn off two finger tap
                btnBtnBar.BackColor = System.Drawing.Color.LightBlue
                btnBtnBar.ForeColor = System.Drawing.Color.Black
                btnBtnBar.Text = "Btn"
                ' The button bar and its picture are hidden here. picBtnBar.Left is set to 400
                ' after the Select, and that runs for both branches.
                btnBtnBar.Visible = False : picBtnBar.Visible = False

                'un-register hot keys
                RegisterHKeys.UnRegisterRecordKey()

            Case True
                'if the PTT is active on the keyboar...turn it off
                If (chkKeyOnLine.Checked) Then chkKeyOnLine.Checked = 0
                'position the control panel to the front and select the controls tab index (0)
                If (tabCtrl.SelectedIndex = 4) Then
                    ' The view is moved only when tab 4 is selected: tabControl is brought to the
                    ' front and tab 0 is chosen. Refresh repaints at once rather than waiting for
                    ' the next idle paint.
                    tabControl.BringToFront()
                    tabCtrl.SelectedIndex = 0
                    tabCtrl.Refresh()
                End If

                ' The maker index alone decides this name. An index that matches none of the four
                ' cases leaves stRadioModel as it was. This overwrites the name stored by the
                ' selection handlers, so on line an Icom holds "CTR: Icom" rather than the bare
                ' model text that cboModel_SelectedIndexChanged stored.
                Select Case cboRadio.SelectedIndex
                    Case inYaesu
                        stRadioModel = "CTR: Yaseu"
                    Case inKen
                        stRadioModel = "CTR: Kenwood"
                    Case inIcom
                        stRadioModel = "CTR: Icom"
                    Case inElecraft
                        stRadioModel = "CTR: Elecraft K2"
                End Select
                ' boInitialCall is set and inTimeOutCntr is zeroed before the link is opened, so
                ' no count from an earlier session carries over.
                boInitialCall = True
                inTimeOutCntr = 0
                ' Integer division halves the poll speed, and the timeout timer gets the same
                ' interval. For example, inPollSpeed 250 gives 125 for both, and 301 gives 150. An
                ' inPollSpeed of 0 or 1 would give an interval of 0.
                tmrPoll.Interval = inPollSpeed \ 2 : tmrTimeout.Interval = tmrPoll.Interval

                'turn on collapsed combo-box if items are present..
                If (cboHistory.Items.Count > 0) Then cboHistory.Visible = True

                'close the port if the keyboard PTT is engaged...since the next call will slow down the rx to tx
                If (chkKeyOnLine.Checked = True) Then
                    If (Not boComMode) Then
                        CloseComPort()
                    Else
                        RadioTCPIPConn(False)
                    End If
                End If
                ' The link is opened last, after the timers, the tab and the history combo are
                ' set. It goes through the same boComMode choice used when going off line.
                If (Not boComMode) Then
                    Call OpenComPort()
                Else
                    RadioTCPIPConn(True)
                End If

                'check for the register menu
                If (mnuEnableHdwareBtns.Checked = True) Then RegisterHKeys.RegisterRecordKey(Me.messageWindow.Hwnd)

        End Select
        ' This runs for both branches, so the bar picture's position is reset whether the link
        ' went on or off line.
        picBtnBar.Left = 400
        boOnLineBusy = False
    End Sub 'chkOnLine_CheckStateChanged


    '/////////////////////////////////////////////////////////////////////////////////////////
    Private Sub chkBandSpread_CheckStateChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkBandSpread.CheckedChanged
        ' The band spread caption and SelectBand both work from the frequency text exactly as it
        ' stands in txtFreq.
        Dim stBand As String = txtFreq.Text
        If (stBand.Length > 0) Then
            If (chkBandSpread.checked = True) Then
                ' When checked, the frequency text becomes the checkbox caption; when unchecked,
                ' the caption is cleared. SelectBand then gets the same text in both states.
                chkBandSpread.Text = stBand
            Else
                chkBandSpread.Text = ""
            End If
            SelectBand(stBand)
        Else
            ' With no frequency text the box cannot stay checked. Setting Checked to False raises
            ' this handler again, which lands here once more; Checked is already False by then, so
            ' no further event follows.
            chkBandSpread.Checked = False
        End If
    End Sub

    '/////////////////////////////////////////////////////////////////////////////////////
    Private Sub cboModel_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboModel.SelectedIndexChanged

        ' stAdrsHex holds the two-digit hex text of the Icom address for the menu caption;
        ' btIcomAdrs holds the address chosen by model index.
        Dim stAdrsHex As String
        Dim btIcomAdrs As Byte

        ' Every model change starts from the same state: the VFO mode controls are hidden and
        ' software PTT is enabled. Only the FT-757 branch turns software PTT off again.
        cboVFOMode.visible = False
        chkVFOMode.Visible = False
        mnuSoftwarePTT.Enabled = True

        ' Models are told apart by list position, so the inYaesu model constants and the Icom case
        ' numbers must match the order in which cboRadio_SelectedIndexChanged adds items to
        ' cboModel. Kenwood and Elecraft have no case here and go straight to SetRange.
        Select Case cboRadio.SelectedIndex
            Case inYaesu
                Select Case cboModel.SelectedIndex
                    Case inYaesu100
                        '////////////////////////////////////////////////////////////////////////////
                        'ft-100
                        '////////////////////////////////////////////////////////////////////////////
                        prgSMtr.Maximum = 255 : prgSMtr.Minimum = 0
                        ' The FT-100 uses a 0 to 255 S-meter scale; every other model in this
                        ' method uses 0 to 15. The order of the mode list is the index order of
                        ' cboMode, so a mode's place here is its SelectedIndex.
                        With cboMode
                            .Items.Clear()
                            .Items.Add("LSB")
                            .Items.Add("USB")
                            .Items.Add("CW")
                            .Items.Add("CWr")
                            .Items.Add("AM")
                            .Items.Add("Dig")
                            .Items.Add("FM")
                        End With
                        ' The FT-100, the FT-817/847/857/897 group and Icom get these four tone
                        ' types. The FT-890, the FT-1000, Kenwood and Elecraft get only No Tone
                        ' and Tone.
                        With Me.cboToneType
                            .Items.Clear()
                            .Items.Add("No Tone")
                            .Items.Add("T-Encode")
                            .Items.Add("T-Enc/Dec")
                            .Items.Add("DCS")
                        End With
                        ' Index 0 is a blank entry, so each tone sits one place after its position
                        ' among the tones. In this 40-entry list, 67.0 is index 1 and 250.3 is
                        ' index 39.
                        With cboTone.Items
                            .Clear()
                            .Add(" ")
                            .Add("67.0")
                            .Add("69.3")
                            .Add("71.9")
                            .Add("74.4")
                            .Add("77.0")
                            .Add("79.7")
                            .Add("82.5")
                            .Add("85.4")
                            .Add("88.5")
                            .Add("91.5")
                            .Add("94.8")
                            .Add("97.4")
                            .Add("100.0")
                            .Add("103.5")
                            .Add("107.2")
                            .Add("110.9")
                            .Add("114.8")
                            .Add("118.8")
                            .Add("123.0")
                            .Add("127.3")
                            .Add("131.8")
                            .Add("136.5")
                            .Add("141.3")
                            .Add("146.2")
                            .Add("151.4")
                            .Add("156.7")
                            .Add("162.2")
                            .Add("167.9")
                            .Add("173.8")
                            .Add("179.9")
                            .Add("186.2")
                            .Add("192.8")
                            .Add("203.5")
                            .Add("210.7")
                            .Add("218.1")
                            .Add("225.7")
                            .Add("233.6")
                            .Add("241.8")
                            .Add("250.3")
                        End With
                        cboToneType.SelectedIndex = 0

                    Case inYaesu757
                        '////////////////////////////////////////////////////////////////////////////
                        'ft-757
                        '////////////////////////////////////////////////////////////////////////////
                        mnuSoftwarePTT.Enabled = False

                        ' The FT-757 gets no software PTT and empty tone, tone type and DCS lists,
                        ' so no tone can be chosen for it.
                        prgSMtr.Maximum = 15
                        prgSMtr.Minimum = 0
                        With cboMode
                            .Items.Clear()
                            .Items.Add("LSB")
                            .Items.Add("USB")
                            .Items.Add("CW")
                            .Items.Add("CWn")
                            .Items.Add("AM")
                            .Items.Add("FM")
                        End With
                        Me.cboToneType.Items.Clear()
                        cboTone.Items.Clear()
                        cboDCS.Items.Clear()

                    ' Four models share this branch, and the FT-847 is the exception inside it. It
                    ' gets a ten-entry mode list with narrow variants and a 39-tone list, while
                    ' the FT-817, FT-857 and FT-897 get eight modes and a 50-tone list.
                    Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                        '/////////////////////////////////////////////////////////////////////////////////////////
                        'ft-817, ft-847, ft-857, ft-897
                        '/////////////////////////////////////////////////////////////////////////////////////////
                        prgSMtr.Maximum = 15
                        prgSMtr.Minimum = 0
                        With cboMode
                            .Items.Clear()
                            If (cboModel.SelectedIndex <> inYaesu847) Then
                                .Items.Add("LSB")
                                .Items.Add("USB")
                                .Items.Add("CW")
                                .Items.Add("CWr")
                                .Items.Add("AM")
                                .Items.Add("FM")
                                .Items.Add("Dig")
                                .Items.Add("Pkt")
                            Else
                                .Items.Add("LSB")
                                .Items.Add("USB")
                                .Items.Add("CW")
                                .Items.Add("CWn")
                                .Items.Add("CWr")
                                .Items.Add("CWrn")
                                .Items.Add("AM")
                                .Items.Add("AMn")
                                .Items.Add("FM")
                                .Items.Add("FMn")
                            End If
                        End With
                        With Me.cboToneType
                            .Items.Clear()
                            .Items.Add("No Tone")
                            .Items.Add("T-Encode")
                            .Items.Add("T-Enc/Dec")
                            .Items.Add("DCS")
                        End With
                        ' The tone list is chosen by model a second time, inside the same shared
                        ' branch.
                        Select Case cboModel.SelectedIndex
                            Case inYaesu847
                                'for the FT-847...1750Hz is the XMIT path
                                With cboTone.Items
                                    .Clear()
                                    .Add(" ")
                                    .Add("67.0")
                                    .Add("69.3")
                                    .Add("71.9")
                                    .Add("74.4")
                                    .Add("77.0")
                                    .Add("79.7")
                                    .Add("82.5")
                                    .Add("85.4")
                                    .Add("88.5")
                                    .Add("91.5")
                                    .Add("94.8")
                                    .Add("97.4")
                                    .Add("100.0")
                                    .Add("103.5")
                                    .Add("107.2")
                                    .Add("110.9")
                                    .Add("114.8")
                                    .Add("118.8")
                                    .Add("123.0")
                                    .Add("127.3")
                                    .Add("131.8")
                                    .Add("136.5")
                                    .Add("141.3")
                                    .Add("146.2")
                                    .Add("151.4")
                                    .Add("156.7")
                                    .Add("162.2")
                                    .Add("167.9")
                                    .Add("173.8")
                                    .Add("179.9")
                                    .Add("186.2")
                                    .Add("192.8")
                                    .Add("203.5")
                                    .Add("210.7")
                                    .Add("218.1")
                                    .Add("225.7")
                                    .Add("233.6")
                                    .Add("241.8")
                                    .Add("250.3")
                                End With
                                ' toneTbl847 gets one entry for each cboTone entry loaded just
                                ' above, 40 in all counting the blank first entry. The two lists
                                ' therefore line up by index, and a tone added to one list needs a
                                ' matching entry at the same place in the other.
                                With toneTbl847
                                    .Add(" ") : .Add("3F") : .Add("39") : .Add("1F") : .Add("3E") : .Add("0F") : .Add("3D")
                                    .Add("1E") : .Add("3C") : .Add("0E") : .Add("3B") : .Add("1D") : .Add("3A") : .Add("0D")
                                    .Add("1C") : .Add("0C") : .Add("1B") : .Add("0B") : .Add("1A") : .Add("0A") : .Add("19")
                                    .Add("09") : .Add("18") : .Add("08") : .Add("17") : .Add("07") : .Add("16") : .Add("06")
                                    .Add("15") : .Add("05") : .Add("14") : .Add("04") : .Add("13") : .Add("03") : .Add("12")
                                    .Add("02") : .Add("11") : .Add("01") : .Add("10") : .Add("00")
                                End With
                            ' The FT-817, FT-857 and FT-897 get 50 tones (51 entries with the
                            ' blank). These include tones the FT-847 list lacks, such as 159.8 and
                            ' 254.1.
                            Case Else
                                With cboTone.Items
                                    .Clear()
                                    .Add(" ")
                                    .Add("67.0")
                                    .Add("69.3")
                                    .Add("71.9")
                                    .Add("74.4")
                                    .Add("77.0")
                                    .Add("79.7")
                                    .Add("82.5")
                                    .Add("85.4")
                                    .Add("88.5")
                                    .Add("91.5")
                                    .Add("94.8")
                                    .Add("97.4")
                                    .Add("100.0")
                                    .Add("103.5")
                                    .Add("107.2")
                                    .Add("110.9")
                                    .Add("114.8")
                                    .Add("118.8")
                                    .Add("123.0")
                                    .Add("127.3")
                                    .Add("131.8")
                                    .Add("136.5")
                                    .Add("141.3")
                                    .Add("146.2")
                                    .Add("151.4")
                                    .Add("156.7")
                                    .Add("159.8")
                                    .Add("162.2")
                                    .Add("165.5")
                                    .Add("167.9")
                                    .Add("171.3")
                                    .Add("173.8")
                                    .Add("177.3")
                                    .Add("179.9")
                                    .Add("183.5")
                                    .Add("186.2")
                                    .Add("189.9")
                                    .Add("192.8")
                                    .Add("196.6")
                                    .Add("199.5")
                                    .Add("203.5")
                                    .Add("206.5")
                                    .Add("210.7")
                                    .Add("218.1")
                                    .Add("225.7")
                                    .Add("229.1")
                                    .Add("233.6")
                                    .Add("241.8")
                                    .Add("250.3")
                                    .Add("254.1")
                                End With
                        End Select
                    ' The FT-890 and the FT-1000 share the same 33-tone list and only the No Tone
                    ' and Tone types. The FT-890 also clears cboDCS, which the FT-1000 branch
                    ' leaves alone.
                    Case inYaesu890
                        '////////////////////////////////////////////////////////////////////////////
                        'ft-890
                        '////////////////////////////////////////////////////////////////////////////
                        prgSMtr.Maximum = 15
                        prgSMtr.Minimum = 0
                        With cboMode
                            .Items.Clear()
                            .Items.Add("LSB")
                            .Items.Add("USB")
                            .Items.Add("CW")
                            .Items.Add("CWn")
                            .Items.Add("AM")
                            .Items.Add("AMn")
                            .Items.Add("FM")
                        End With
                        cboDCS.Items.Clear()
                        With Me.cboToneType
                            .Items.Clear()
                            .Items.Add("No Tone")
                            .Items.Add("Tone")
                        End With
                        With cboTone.Items
                            .Clear()
                            .Add(" ")
                            .Add("67.0")
                            .Add("71.9")
                            .Add("77.0")
                            .Add("82.5")
                            .Add("88.5")
                            .Add("94.8")
                            .Add("100.0")
                            .Add("103.5")
                            .Add("107.2")
                            .Add("110.9")
                            .Add("114.8")
                            .Add("118.8")
                            .Add("123.0")
                            .Add("127.3")
                            .Add("131.8")
                            .Add("136.5")
                            .Add("141.3")
                            .Add("146.2")
                            .Add("151.4")
                            .Add("156.7")
                            .Add("162.2")
                            .Add("167.9")
                            .Add("173.8")
                            .Add("179.9")
                            .Add("186.2")
                            .Add("192.8")
                            .Add("203.5")
                            .Add("210.7")
                            .Add("218.1")
                            .Add("225.7")
                            .Add("233.6")
                            .Add("241.8")
                            .Add("250.3")
                        End With

                    Case inYaesu1000
                        '////////////////////////////////////////////////////////////////////////////
                        'ft-1000
                        '////////////////////////////////////////////////////////////////////////////
                        prgSMtr.Maximum = 15 : prgSMtr.Minimum = 0
                        ' The FT-1000 has the longest Yaesu mode list here, eleven entries,
                        ' including the RTTY and packet variants.
                        With cboMode
                            .Items.Clear()
                            .Items.Add("LSB")
                            .Items.Add("USB")
                            .Items.Add("CW")
                            .Items.Add("CWr")
                            .Items.Add("AM")
                            .Items.Add("AMsy")
                            .Items.Add("FM")
                            .Items.Add("RTTY")
                            .Items.Add("RTTYu")
                            .Items.Add("Pkt")
                            .Items.Add("Pktf")
                        End With
                        With Me.cboToneType
                            .Items.Clear()
                            .Items.Add("No Tone")
                            .Items.Add("Tone")
                        End With
                        With cboTone.Items
                            .Clear()
                            .Add(" ")
                            .Add("67.0")
                            .Add("71.9")
                            .Add("77.0")
                            .Add("82.5")
                            .Add("88.5")
                            .Add("94.8")
                            .Add("100.0")
                            .Add("103.5")
                            .Add("107.2")
                            .Add("110.9")
                            .Add("114.8")
                            .Add("118.8")
                            .Add("123.0")
                            .Add("127.3")
                            .Add("131.8")
                            .Add("136.5")
                            .Add("141.3")
                            .Add("146.2")
                            .Add("151.4")
                            .Add("156.7")
                            .Add("162.2")
                            .Add("167.9")
                            .Add("173.8")
                            .Add("179.9")
                            .Add("186.2")
                            .Add("192.8")
                            .Add("203.5")
                            .Add("210.7")
                            .Add("218.1")
                            .Add("225.7")
                            .Add("233.6")
                            .Add("241.8")
                            .Add("250.3")
                        End With

                End Select
                ' This runs for every Yaesu model, including an index that matched no case. The
                ' name is the maker plus the trimmed model text, for example "CTR: Yaesu FT-857",
                ' and stDefaultName keeps it for the label reset at SetRange.
                lblName.Text = "CTR: Yaesu " + Trim$(cboModel.Text)
                stDefaultName = lblName.Text
                ' For the FT-757 cboToneType is empty, so setting index 0 throws
                ' ArgumentOutOfRangeException. The empty Catch swallows it, so the handler still
                ' reaches SetRange.
                Try
                    Me.cboToneType.SelectedIndex = 0
                Catch
                End Try

            ' The 0 to 15 S-meter range is set before the model lookup, so it also applies to
            ' "Other".
            Case inIcom
                prgSMtr.Maximum = 15
                prgSMtr.Minimum = 0

                ' The case number is the cboModel position: index 0 is "Other", and 1 to 36 are
                ' the models in the order cboRadio_SelectedIndexChanged adds them, each mapped to
                ' its CI-V address byte. A new model has to be inserted at the same position in
                ' both places.
                Select Case cboModel.SelectedIndex
                    Case 1 : btIcomAdrs = &H20 '271
                    Case 2 : btIcomAdrs = &H10 '275
                    Case 3 : btIcomAdrs = &H12 '375
                    Case 4 : btIcomAdrs = &H22 '471
                    Case 5 : btIcomAdrs = &H14 '475
                    Case 6 : btIcomAdrs = &H16 '575 - added 6-5-06
                    Case 7 : btIcomAdrs = &H68 '703
                    Case 8 : btIcomAdrs = &H48 '706
                    Case 9 : btIcomAdrs = &H4E '706MkII
                    Case 10 : btIcomAdrs = &H58 '706MkIIG
                    Case 11 : btIcomAdrs = &H3E '707
                    Case 12 : btIcomAdrs = &H5E '718
                    Case 13 : btIcomAdrs = &H28 '725
                    Case 14 : btIcomAdrs = &H30 '726
                    Case 15 : btIcomAdrs = &H38 '728
                    Case 16 : btIcomAdrs = &H3A '729
                    Case 17 : btIcomAdrs = &H4 '735
                    Case 18 : btIcomAdrs = &H40 '736
                    Case 19 : btIcomAdrs = &H3C '737
                    Case 20 : btIcomAdrs = &H44 '738
                    Case 21 : btIcomAdrs = &H56 '746
                    Case 22 : btIcomAdrs = &H66 '746Pro
                    Case 23 : btIcomAdrs = &H1C '751
                    Case 24 : btIcomAdrs = &H50 '756
                    Case 25 : btIcomAdrs = &H5C '756Pro
                    Case 26 : btIcomAdrs = &H64 '756ProII
                    Case 27 : btIcomAdrs = &H1E '761
                    Case 28 : btIcomAdrs = &H2C '765
                    Case 29 : btIcomAdrs = &H46 '775
                    Case 30 : btIcomAdrs = &H62 '78
                    Case 31 : btIcomAdrs = &H26 '781
                    Case 32 : btIcomAdrs = &H42 '820
                    Case 33 : btIcomAdrs = &H4C '821
                    Case 34 : btIcomAdrs = &H60 '910
                    Case 35 : btIcomAdrs = &H2E '970
                    Case 36 : btIcomAdrs = &H70 '7000
                    ' "Other" (index 0) and no selection (index -1) both land here. The user is
                    ' asked to set the address through the menu, and the jump to SetRange skips
                    ' inIcomAdrs, the menu caption, the label and stRadioModel, so they keep their
                    ' previous values.
                    Case Else
                        MsgBox("Select COMM->ICOM ADRS and enter this radio's CI-V address.", 0, "Other Icom Radio")
                        GoTo SetRange
                End Select
                ' Hex gives no leading zero, so a one-digit result is padded. For example, &H4 for
                ' the 735 gives "4", which is padded to "04", and the menu then reads "Icom
                ' Adrs=04"; &H70 gives "70" unchanged.
                inIcomAdrs = btIcomAdrs : stAdrsHex = Hex(btIcomAdrs) : If (stAdrsHex.Length = 1) Then stAdrsHex = "0" + stAdrsHex
                mnuIcomAdrs.Text = "Icom Adrs=" + stAdrsHex

                ' For Icom, stRadioModel is the bare trimmed model text, such as "756Pro", without
                ' the "CTR: Icom" prefix the label uses.
                lblName.Text = "CTR: Icom " + Trim$(cboModel.Text) : stDefaultName = lblName.Text
                stRadioModel = Trim$(cboModel.Text)
        End Select
SetRange:
        ' Every path ends here, including Kenwood, Elecraft and the jump for "Other". SetBandRange
        ' runs first, and then lblName is set back to stDefaultName. The label shows the name the
        ' branch stored or, for Kenwood and Elecraft, the name stored by
        ' cboRadio_SelectedIndexChanged.
        Call SetBandRange() : lblName.Text = stDefaultName
    End Sub

    '/// select new radio
    Private Sub cboRadio_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboRadio.SelectedIndexChanged
        ' Every list is emptied first, so entries from the previous maker never mix with the new
        ' ones, and the branches below only add. Software PTT is enabled again and the Icom
        ' address menu disabled; only the Icom branch turns that menu back on.
        cboMode.Items.Clear()
        cboModel.Items.Clear() : cboModel.Text = ""
        cboToneType.Items.Clear() : cboTone.Items.Clear()
        mnuSoftwarePTT.Enabled = True : mnuIcomAdrs.Enabled = False

        Select Case cboRadio.SelectedIndex
            Case inYaesu
                '///////////////////////////////////////////////////////////////////////////////////////////////////
                'yasue settings
                '///////////////////////////////////////////////////////////////////////////////////////////////////
                With cboModel
                    ' These eight models are added in the index order that
                    ' cboModel_SelectedIndexChanged compares against the inYaesu model constants.
                    .Items.Add("FT-100")
                    .Items.Add("FT-757")
                    .Items.Add("FT-817")
                    .Items.Add("FT-847")
                    .Items.Add("FT-857")
                    .Items.Add("FT-890")
                    .Items.Add("FT-897")
                    .Items.Add("FT-1000")
                    ' Setting SelectedIndex on the freshly emptied list changes it from -1, which
                    ' raises cboModel_SelectedIndexChanged. That handler loads the FT-817 mode and
                    ' tone lists and S-meter range before this method goes on.
                    .SelectedIndex = inYaesu817
                    .visible = True
                End With

                ' Both VFO mode arrays are reset together: Yaesu and Icom fill them with 0, and
                ' Kenwood and Elecraft with 49. The loop runs to the length of vfoModeA and
                ' indexes vfoModeB with the same X, so vfoModeB must be at least as long.
                For X As Integer = 0 To vfoModeA.Count - 1
                    vfoModeA(X) = 0 : vfoModeB(X) = 0
                Next
                ' The label is set after the model handler has run. SetBandRange at the end then
                ' runs again, after the call made inside cboModel_SelectedIndexChanged.
                lblName.Text = "CTR: Yaesu FT-817"
                stDefaultName = lblName.Text : mnuUnSq.Enabled = True
            ' Kenwood and Elecraft share one setup and hide cboModel, since
            ' cboModel_SelectedIndexChanged has no case for them. Only the label text tells them
            ' apart.
            Case inKen, inElecraft
                '///////////////////////////////////////////////////////////////////////////////////////////////////
                'Kenwood settings : K2
                '///////////////////////////////////////////////////////////////////////////////////////////////////
                With cboMode
                    .Items.Add("LSB")
                    .Items.Add("USB")
                    .Items.Add("CW")
                    .Items.Add("CWr")
                    .Items.Add("FM")
                    .Items.Add("AM")
                    .Items.Add("FSK")
                    .Items.Add("Tune")
                    .Items.Add("FSKr")
                End With
                With cboModel
                    .Visible = False
                End With
                With Me.cboToneType
                    .Items.Add("No Tone")
                    .Items.Add("Tone")
                End With
                If (cboRadio.SelectedIndex = inKen) Then
                    lblName.Text = "CTR: Kenwood"
                ElseIf (cboRadio.SelectedIndex = inElecraft) Then
                    lblName.Text = "CTR: Elecraft K2"
                End If
                stDefaultName = lblName.Text
                prgSMtr.Maximum = 15 : prgSMtr.Minimum = 0
                ' The unsquelch menu is renamed and disabled here, and all three of its options
                ' are unchecked. Yaesu and Icom enable it again when picked.
                mnuUnSq.Text = "Ignore Unsquelch" : mnuUnSq.Enabled = False
                mnuUnSqPause.Checked = False : mnuUnSqHold.Checked = False : mnuUnSqStop.Checked = False
                ' This is the FT-100 tone list without 69.3: 38 tones after the blank at index 0.
                With cboTone.Items
                    .Add(" ") : .Add("67.0") : .Add("71.9") : .Add("74.4") : .Add("77.0") : .Add("79.7") : .Add("82.5")
                    .Add("85.4") : .Add("88.5") : .Add("91.5") : .Add("94.8") : .Add("97.4") : .Add("100.0") : .Add("103.5")
                    .Add("107.2") : .Add("110.9") : .Add("114.8") : .Add("118.8") : .Add("123.0") : .Add("127.3")
                    .Add("131.8") : .Add("136.5") : .Add("141.3") : .Add("146.2") : .Add("151.4") : .Add("156.7")
                    .Add("162.2") : .Add("167.9") : .Add("173.8") : .Add("179.9") : .Add("186.2") : .Add("192.8")
                    .Add("203.5") : .Add("210.7") : .Add("218.1") : .Add("225.7") : .Add("233.6") : .Add("241.8")
                    .Add("250.3")
                End With
                ' Here the tone type is set to No Tone after both lists are filled. For Yaesu the
                ' same is done by cboModel_SelectedIndexChanged.
                cboToneType.SelectedIndex = 0
                For X As Integer = 0 To vfoModeA.Count - 1
                    vfoModeA(X) = 49 : vfoModeB(X) = 49
                Next

            Case inIcom
                '///////////////////////////////////////////////////////////////////////////////////////////////////
                'icom settings
                '///////////////////////////////////////////////////////////////////////////////////////////////////
                With cboMode
                    .Items.Add("LSB")
                    .Items.Add("USB")
                    .Items.Add("AM")
                    .Items.Add("CW")
                    .Items.Add("RTTY")
                    .Items.Add("FM")
                    .Items.Add("WBFM")
                    .Items.Add("CWr")
                    .Items.Add("RTTYr")
                End With
                ' cboModel is filled, but no entry is selected, so the address and model name are
                ' not set until the user picks a model. Picking "Other" at index 0 leads to the
                ' address prompt there.
                With cboModel
                    .Visible = True
                    .Items.Add("Other")
                    .Items.Add("271") : .Items.Add("275") : .Items.Add("375") : .Items.Add("471") : .Items.Add("475")
                    .Items.Add("575") : .Items.Add("703") : .Items.Add("706") : .Items.Add("706MkII") : .Items.Add("706MkIIG")
                    .Items.Add("707") : .Items.Add("718")
                    .Items.Add("725") : .Items.Add("726") : .Items.Add("728") : .Items.Add("729")
                    .Items.Add("735") : .Items.Add("736") : .Items.Add("737") : .Items.Add("738")
                    .Items.Add("746") : .Items.Add("746Pro") : .Items.Add("751") : .Items.Add("756") : .Items.Add("756Pro") : .Items.Add("756ProII")
                    .Items.Add("761") : .Items.Add("765") : .Items.Add("775") : .Items.Add("78") : .Items.Add("781")
                    .Items.Add("820") : .Items.Add("821") : .Items.Add("910") : .Items.Add("970") : .Items.Add("7000")
                End With

                ' This is the only place mnuIcomAdrs is enabled, and it stays enabled while Icom
                ' is the maker.
                lblName.Text = "CTR: Icom" : stDefaultName = lblName.Text : mnuUnSq.Enabled = True : mnuIcomAdrs.Enabled = True
                With Me.cboToneType
                    .Items.Add("No Tone")
                    .Items.Add("T-Encode")
                    .Items.Add("T-Enc/Dec")
                    .Items.Add("DCS")
                End With
                ' This is the same 50-tone list as the FT-817, FT-857 and FT-897 get, with the
                ' blank at index 0.
                With cboTone.Items
                    .Add(" ")
                    .Add("67.0")
                    .Add("69.3")
                    .Add("71.9")
                    .Add("74.4")
                    .Add("77.0")
                    .Add("79.7")
                    .Add("82.5")
                    .Add("85.4")
                    .Add("88.5")
                    .Add("91.5")
                    .Add("94.8")
                    .Add("97.4")
                    .Add("100.0")
                    .Add("103.5")
                    .Add("107.2")
                    .Add("110.9")
                    .Add("114.8")
                    .Add("118.8")
                    .Add("123.0")
                    .Add("127.3")
                    .Add("131.8")
                    .Add("136.5")
                    .Add("141.3")
                    .Add("146.2")
                    .Add("151.4")
                    .Add("156.7")
                    .Add("159.8")
                    .Add("162.2")
                    .Add("165.5")
                    .Add("167.9")
                    .Add("171.3")
                    .Add("173.8")
                    .Add("177.3")
                    .Add("179.9")
                    .Add("183.5")
                    .Add("186.2")
                    .Add("189.9")
                    .Add("192.8")
                    .Add("196.6")
                    .Add("199.5")
                    .Add("203.5")
                    .Add("206.5")
                    .Add("210.7")
                    .Add("218.1")
                    .Add("225.7")
                    .Add("229.1")
                    .Add("233.6")
                    .Add("241.8")
                    .Add("250.3")
                    .Add("254.1")
                End With
                cboToneType.SelectedIndex = 0
                For X As Integer = 0 To vfoModeA.Count - 1
                    vfoModeA(X) = 0 : vfoModeB(X) = 0
                Next
        End Select
        ' This runs for every maker after the branch. SetBandRange and SetVFOModeArray see the new
        ' lists, stRadioModel takes the label text (for example "CTR: Icom" or "CTR: Yaesu
        ' FT-817"), and the timeout counter is zeroed. A later Icom model pick replaces
        ' stRadioModel with the bare model text.
        SetBandRange() : SetVFOModeArray() : stRadioModel = lblName.Text : inTimeOutCntr = 0
    End Sub 'cboRadio_SelectedIndexChanged

End Class
