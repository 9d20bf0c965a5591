Option Strict Off
Option Explicit On

Imports System
Imports System.IO.Ports
Imports System.Threading


Partial Public Class CTR
    Inherits System.Windows.Forms.Form
#Region "Windows Form Designer generated code "
	Private Sub InitializeComponentPart2()

        cboSliderRes.Items.Add("15 kHz")
        cboSliderRes.Items.Add("20 kHz")
        cboSliderRes.Items.Add("25 kHz")
        cboSliderRes.Items.Add("30 kHz")
        cboSliderRes.Items.Add("50 kHz")
        cboSliderRes.Items.Add("100 kHz")
        cboSliderRes.Items.Add("200 kHz")
        cboSliderRes.Items.Add("500 kHz")
        cboSliderRes.Items.Add("1 MHz")
        cboSliderRes.Location = New System.Drawing.Point(165, 148)
        cboSliderRes.Size = New System.Drawing.Size(65, 22)
        lblNotes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        lblNotes.Location = New System.Drawing.Point(6, 216)
        lblNotes.Size = New System.Drawing.Size(155, 24)
        lblNotes.Text = "Notes"
        cboScanType.Items.Add("Band")
        cboScanType.Items.Add("Range")
        cboScanType.Items.Add("  Edit")
        cboScanType.Items.Add("History")
        cboScanType.Items.Add("List")
        cboScanType.Items.Add("  Priority")
        cboScanType.Items.Add("DX Clstr")
        cboScanType.Items.Add("Beacon")
        cboScanType.Items.Add("Scope")
        cboScanType.Location = New System.Drawing.Point(99, 148)
        cboScanType.Size = New System.Drawing.Size(70, 22)
        chkVFOMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        chkVFOMode.Location = New System.Drawing.Point(123, 27)
        chkVFOMode.Size = New System.Drawing.Size(12, 14)
        chkVFOMode.Visible = False
        lblNarrow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        lblNarrow.Location = New System.Drawing.Point(40, 150)
        lblNarrow.Size = New System.Drawing.Size(9, 14)
        lblNarrow.Text = "N"
        lblNarrow.Visible = False
        lblName.Font = New System.Drawing.Font("Tahoma", 14.25!, System.Drawing.FontStyle.Regular)
        lblName.Location = New System.Drawing.Point(9, -2)
        lblName.Size = New System.Drawing.Size(189, 26)
        lblName.Text = "CTR-Remote"
        txtFreqScroll.BackColor = System.Drawing.Color.LemonChiffon
        txtFreqScroll.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular)
        txtFreqScroll.ForeColor = System.Drawing.Color.Red
        txtFreqScroll.Location = New System.Drawing.Point(343, 64)
        txtFreqScroll.MaxLength = 12
        txtFreqScroll.Multiline = True
        txtFreqScroll.Size = New System.Drawing.Size(190, 40)
        txtFreqScroll.Text = ""
        txtFreqScroll.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        txtFreqScroll.Visible = False
        txtFreq.BackColor = System.Drawing.Color.LemonChiffon
        txtFreq.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular)
        txtFreq.ForeColor = System.Drawing.Color.Black
        txtFreq.Location = New System.Drawing.Point(25, 55)
        txtFreq.MaxLength = 12
        txtFreq.Multiline = True
        txtFreq.Size = New System.Drawing.Size(190, 40)
        txtFreq.Text = ""
        txtFreq.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        chkUseCBOMode.Checked = True
        chkUseCBOMode.CheckState = System.Windows.Forms.CheckState.Checked
        chkUseCBOMode.Location = New System.Drawing.Point(53, 150)
        chkUseCBOMode.Size = New System.Drawing.Size(11, 14)
        cboMode.Items.Add("LSB")
        cboMode.Items.Add("USB")
        cboMode.Items.Add("CW")
        cboMode.Items.Add("CWr")
        cboMode.Items.Add("AM")
        cboMode.Items.Add("FM")
        cboMode.Items.Add("Dig")
        cboMode.Items.Add("Pkt")
        cboMode.Location = New System.Drawing.Point(10, 148)
        cboMode.Size = New System.Drawing.Size(75, 22)
        cboHistory.Items.Add("")
        cboHistory.Location = New System.Drawing.Point(12, 148)
        cboHistory.Size = New System.Drawing.Size(89, 22)
        cboHistory.Visible = False
        vsc1m.BackColor = System.Drawing.Color.White
        vsc1m.LargeChange = 1
        vsc1m.Location = New System.Drawing.Point(71, 120)
        vsc1m.Maximum = 1
        vsc1m.Minimum = -1
        vsc1m.Size = New System.Drawing.Size(19, 26)
        vsc100k.BackColor = System.Drawing.Color.White
        vsc100k.LargeChange = 1
        vsc100k.Location = New System.Drawing.Point(93, 120)
        vsc100k.Maximum = 1
        vsc100k.Minimum = -1
        vsc100k.Size = New System.Drawing.Size(19, 26)
        vsc10k.BackColor = System.Drawing.Color.White
        vsc10k.LargeChange = 1
        vsc10k.Location = New System.Drawing.Point(110, 120)
        vsc10k.Maximum = 1
        vsc10k.Minimum = -1
        vsc10k.Size = New System.Drawing.Size(19, 26)
        vsc1000.BackColor = System.Drawing.Color.White
        vsc1000.LargeChange = 1
        vsc1000.Location = New System.Drawing.Point(126, 120)
        vsc1000.Maximum = 1
        vsc1000.Minimum = -1
        vsc1000.Size = New System.Drawing.Size(19, 26)
        vsc100.BackColor = System.Drawing.Color.White
        vsc100.LargeChange = 1
        vsc100.Location = New System.Drawing.Point(149, 120)
        vsc100.Maximum = 1
        vsc100.Minimum = -1
        vsc100.Size = New System.Drawing.Size(19, 26)
        vsc10.BackColor = System.Drawing.Color.White
        vsc10.LargeChange = 1
        vsc10.Location = New System.Drawing.Point(166, 120)
        vsc10.Maximum = 1
        vsc10.Minimum = -1
        vsc10.Size = New System.Drawing.Size(19, 26)
        pnlScanRange.BackColor = System.Drawing.Color.Yellow
        pnlScanRange.Controls.Add(txtScanOldEnd)
        pnlScanRange.Controls.Add(txtScanOldStart)
        pnlScanRange.Controls.Add(txtScanEnd)
        pnlScanRange.Controls.Add(txtScanStart)
        pnlScanRange.Controls.Add(Label25)
        pnlScanRange.Controls.Add(Label24)
        pnlScanRange.Controls.Add(Label23)
        pnlScanRange.Controls.Add(btnScanRangeCancel)
        pnlScanRange.Controls.Add(btnScanRangeOK)
        pnlScanRange.Location = New System.Drawing.Point(540, 62)
        pnlScanRange.Size = New System.Drawing.Size(188, 91)
        txtScanOldEnd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        txtScanOldEnd.Location = New System.Drawing.Point(5, 72)
        txtScanOldEnd.Size = New System.Drawing.Size(52, 21)
        txtScanOldEnd.Text = "oldend"
        txtScanOldEnd.Visible = False
        txtScanOldStart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        txtScanOldStart.Location = New System.Drawing.Point(55, 71)
        txtScanOldStart.Size = New System.Drawing.Size(52, 21)
        txtScanOldStart.Text = "oldstart"
        txtScanOldStart.Visible = False
        txtScanEnd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        txtScanEnd.Location = New System.Drawing.Point(36, 58)
        txtScanEnd.MaxLength = 11
        txtScanEnd.Size = New System.Drawing.Size(83, 21)
        txtScanEnd.Text = ""
        txtScanStart.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        txtScanStart.Location = New System.Drawing.Point(36, 30)
        txtScanStart.MaxLength = 11
        txtScanStart.Size = New System.Drawing.Size(83, 21)
        txtScanStart.Text = ""
        Label25.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Label25.Location = New System.Drawing.Point(1, 61)
        Label25.Size = New System.Drawing.Size(35, 15)
        Label25.Text = "End:"
        Label25.TextAlign = System.Drawing.ContentAlignment.TopRight
        Label24.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Label24.Location = New System.Drawing.Point(1, 33)
        Label24.Size = New System.Drawing.Size(35, 15)
        Label24.Text = "Start:"
        Label24.TextAlign = System.Drawing.ContentAlignment.TopRight
        Label23.Font = New System.Drawing.Font("Tahoma", 11.25!, System.Drawing.FontStyle.Bold)
        Label23.Location = New System.Drawing.Point(22, 8)
        Label23.Size = New System.Drawing.Size(111, 21)
        Label23.Text = "Scan Range"
        Label23.TextAlign = System.Drawing.ContentAlignment.TopCenter
        btnScanRangeCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnScanRangeCancel.Location = New System.Drawing.Point(129, 59)
        btnScanRangeCancel.Size = New System.Drawing.Size(47, 19)
        btnScanRangeCancel.Text = "Cancel"
        btnScanRangeOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnScanRangeOK.Location = New System.Drawing.Point(129, 31)
        btnScanRangeOK.Size = New System.Drawing.Size(47, 19)
        btnScanRangeOK.Text = "OK"
        btnLock.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnLock.Location = New System.Drawing.Point(11, 191)
        btnLock.Size = New System.Drawing.Size(42, 21)
        btnLock.Text = "Lock"
        btnLock.Visible = False
        cboBand.Items.Add("Gen1")
        cboBand.Items.Add("Gen2")
        cboBand.Items.Add("Gen3")
        cboBand.Items.Add("AM")
        cboBand.Items.Add("160 m")
        cboBand.Items.Add("80 m")
        cboBand.Items.Add("60 m")
        cboBand.Items.Add("40 m")
        cboBand.Items.Add("30 m")
        cboBand.Items.Add("20 m")
        cboBand.Items.Add("17 m")
        cboBand.Items.Add("15 m")
        cboBand.Items.Add("12 m")
        cboBand.Items.Add("10 m")
        cboBand.Items.Add("6 m")
        cboBand.Items.Add("2 m")
        cboBand.Items.Add("1.2 m")
        cboBand.Items.Add("70 cm")
        cboBand.Items.Add("33 cm")
        cboBand.Items.Add("WBFM")
        cboBand.Items.Add("VHF1")
        cboBand.Items.Add("VHF2")
        cboBand.Items.Add("VHF3")
        cboBand.Items.Add("200")
        cboBand.Items.Add("300")
        cboBand.Items.Add("400")
        cboBand.Items.Add("500")
        cboBand.Items.Add("600")
        cboBand.Items.Add("700")
        cboBand.Items.Add("800")
        cboBand.Items.Add("900")
        cboBand.Items.Add("1000")
        cboBand.Items.Add("1100")
        cboBand.Items.Add("1200")
        cboBand.Location = New System.Drawing.Point(10, 122)
        cboBand.Size = New System.Drawing.Size(60, 22)
        lblMem.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        lblMem.Location = New System.Drawing.Point(191, -2)
        lblMem.Size = New System.Drawing.Size(41, 12)
        lblMem.Text = "M#"
        lblMem.TextAlign = System.Drawing.ContentAlignment.TopRight
        lblMem.Visible = False
        chkBandSpread.Location = New System.Drawing.Point(216, 100)
        chkBandSpread.Size = New System.Drawing.Size(12, 14)
        btnCtrlLog.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnCtrlLog.Location = New System.Drawing.Point(190, 24)
        btnCtrlLog.Size = New System.Drawing.Size(40, 21)
        btnCtrlLog.Text = "Log"
        btnPlayWav.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnPlayWav.Location = New System.Drawing.Point(10, 168)
        btnPlayWav.Size = New System.Drawing.Size(42, 21)
        btnPlayWav.Text = "Play"
        btnCtrlSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnCtrlSave.Location = New System.Drawing.Point(150, 24)
        btnCtrlSave.Size = New System.Drawing.Size(40, 21)
        btnCtrlSave.Text = "Save"
        btnCtrlSplit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnCtrlSplit.Location = New System.Drawing.Point(93, 24)
        btnCtrlSplit.Size = New System.Drawing.Size(37, 21)
        btnCtrlSplit.Text = "Split"
        btnCtrlSplit.Visible = False
        btnAB.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnAB.Location = New System.Drawing.Point(56, 24)
        btnAB.Size = New System.Drawing.Size(37, 21)
        btnAB.Text = "B=A"
        btnVFO.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnVFO.Location = New System.Drawing.Point(10, 24)
        btnVFO.Size = New System.Drawing.Size(46, 21)
        btnVFO.Text = "VFO-A"
        btnCtrlScan.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnCtrlScan.Location = New System.Drawing.Point(184, 121)
        btnCtrlScan.Size = New System.Drawing.Size(46, 23)
        btnCtrlScan.Text = "Scan"
        vscMem.BackColor = System.Drawing.Color.White
        vscMem.LargeChange = 1
        vscMem.Location = New System.Drawing.Point(214, 55)
        vscMem.Maximum = 1
        vscMem.Size = New System.Drawing.Size(16, 40)
        vscBand.BackColor = System.Drawing.Color.White
        vscBand.LargeChange = 1
        vscBand.Location = New System.Drawing.Point(10, 55)
        vscBand.Maximum = 1
        vscBand.Minimum = -1
        vscBand.Size = New System.Drawing.Size(16, 40)
        hscCoarse.BackColor = System.Drawing.Color.White
        hscCoarse.Location = New System.Drawing.Point(10, 96)
        hscCoarse.Maximum = 91
        hscCoarse.Size = New System.Drawing.Size(205, 23)
        prgSMtr.BackColor = System.Drawing.Color.White
        prgSMtr.Location = New System.Drawing.Point(10, 45)
        prgSMtr.Maximum = 15
        prgSMtr.Size = New System.Drawing.Size(220, 10)
        lblSMtr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        lblSMtr.Location = New System.Drawing.Point(195, 10)
        lblSMtr.Size = New System.Drawing.Size(37, 12)
        lblSMtr.Text = "S9+60"
        lblSMtr.TextAlign = System.Drawing.ContentAlignment.TopRight
        lblSMtr.Visible = False
        cboVFOMode.Items.Add("Main")
        cboVFOMode.Items.Add("S-Rx")
        cboVFOMode.Items.Add("S-Tx")
        cboVFOMode.Location = New System.Drawing.Point(92, 23)
        cboVFOMode.Size = New System.Drawing.Size(60, 22)
        cboVFOMode.Visible = False
        Panel1.BackColor = System.Drawing.Color.LightGray
        Panel1.Location = New System.Drawing.Point(10, 93)
        Panel1.Size = New System.Drawing.Size(221, 97)
        cboDCS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        cboDCS.Items.Add("")
        cboDCS.Items.Add("023")
        cboDCS.Items.Add("025")
        cboDCS.Items.Add("026")
        cboDCS.Items.Add("031")
        cboDCS.Items.Add("032")
        cboDCS.Items.Add("036")
        cboDCS.Items.Add("043")
        cboDCS.Items.Add("047")
        cboDCS.Items.Add("051")
        cboDCS.Items.Add("053")
        cboDCS.Items.Add("054")
        cboDCS.Items.Add("065")
        cboDCS.Items.Add("071")
        cboDCS.Items.Add("072")
        cboDCS.Items.Add("073")
        cboDCS.Items.Add("074")
        cboDCS.Items.Add("114")
        cboDCS.Items.Add("115")
        cboDCS.Items.Add("116")
        cboDCS.Items.Add("122")
        cboDCS.Items.Add("125")
        cboDCS.Items.Add("131")
        cboDCS.Items.Add("132")
        cboDCS.Items.Add("134")
        cboDCS.Items.Add("143")
        cboDCS.Items.Add("145")
        cboDCS.Items.Add("152")
        cboDCS.Items.Add("155")
        cboDCS.Items.Add("156")
        cboDCS.Items.Add("162")
        cboDCS.Items.Add("165")
        cboDCS.Items.Add("172")
        cboDCS.Items.Add("174")
        cboDCS.Items.Add("205")
        cboDCS.Items.Add("212")
        cboDCS.Items.Add("223")
        cboDCS.Items.Add("225")
        cboDCS.Items.Add("226")
        cboDCS.Items.Add("243")
        cboDCS.Items.Add("244")
        cboDCS.Items.Add("245")
        cboDCS.Items.Add("246")
        cboDCS.Items.Add("251")
        cboDCS.Items.Add("252")
        cboDCS.Items.Add("255")
        cboDCS.Items.Add("261")
        cboDCS.Items.Add("263")
        cboDCS.Items.Add("265")
        cboDCS.Items.Add("266")
        cboDCS.Items.Add("271")
        cboDCS.Items.Add("274")
        cboDCS.Items.Add("306")
        cboDCS.Items.Add("311")
        cboDCS.Items.Add("315")
        cboDCS.Items.Add("325")
        cboDCS.Items.Add("331")
        cboDCS.Items.Add("332")
        cboDCS.Items.Add("343")
        cboDCS.Items.Add("346")
        cboDCS.Items.Add("351")
        cboDCS.Items.Add("356")
        cboDCS.Items.Add("364")
        cboDCS.Items.Add("365")
        cboDCS.Items.Add("371")
        cboDCS.Items.Add("411")
        cboDCS.Items.Add("412")
        cboDCS.Items.Add("413")
        cboDCS.Items.Add("423")
        cboDCS.Items.Add("431")
        cboDCS.Items.Add("432")
        cboDCS.Items.Add("445")
        cboDCS.Items.Add("446")
        cboDCS.Items.Add("452")
        cboDCS.Items.Add("454")
        cboDCS.Items.Add("455")
        cboDCS.Items.Add("462")
        cboDCS.Items.Add("464")
        cboDCS.Items.Add("465")
        cboDCS.Items.Add("466")
        cboDCS.Items.Add("503")
        cboDCS.Items.Add("506")
        cboDCS.Items.Add("516")
        cboDCS.Items.Add("523")
        cboDCS.Items.Add("526")
        cboDCS.Items.Add("532")
        cboDCS.Items.Add("546")
        cboDCS.Items.Add("565")
        cboDCS.Items.Add("606")
        cboDCS.Items.Add("612")
        cboDCS.Items.Add("624")
        cboDCS.Items.Add("627")
        cboDCS.Items.Add("631")
        cboDCS.Items.Add("632")
        cboDCS.Items.Add("654")
        cboDCS.Items.Add("662")
        cboDCS.Items.Add("664")
        cboDCS.Items.Add("703")
        cboDCS.Items.Add("712")
        cboDCS.Items.Add("723")
        cboDCS.Items.Add("731")
        cboDCS.Items.Add("732")
        cboDCS.Items.Add("734")
        cboDCS.Items.Add("743")
        cboDCS.Items.Add("754")
        cboDCS.Location = New System.Drawing.Point(196, 168)
        cboDCS.Size = New System.Drawing.Size(49, 21)
        cboDCS.Visible = False
        btnBtnBar.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnBtnBar.Location = New System.Drawing.Point(53, 191)
        btnBtnBar.Size = New System.Drawing.Size(38, 21)
        btnBtnBar.Text = "Btn"
        btnBtnBar.Visible = False
        btnCtrlEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnCtrlEdit.Location = New System.Drawing.Point(195, 22)
        btnCtrlEdit.Size = New System.Drawing.Size(40, 21)
        btnCtrlEdit.Text = "Edit"
        tabLog.Controls.Add(pnlEditLog)
        tabLog.Controls.Add(lblLogModified)
        tabLog.Controls.Add(lblLogName)
        tabLog.Controls.Add(grdLog)
        tabLog.Location = New System.Drawing.Point(4, 4)
        tabLog.Size = New System.Drawing.Size(789, 242)
        tabLog.Text = "Log"
        pnlEditLog.BackColor = System.Drawing.Color.SpringGreen
        pnlEditLog.Controls.Add(hscLogEditSelect)
        pnlEditLog.Controls.Add(lblLogEditEntryNum)
        pnlEditLog.Controls.Add(btnLogEditApply)
        pnlEditLog.Controls.Add(btnLogEditHold)
        pnlEditLog.Controls.Add(tabLogEdit)
        pnlEditLog.Controls.Add(btnLogEditDelete)
        pnlEditLog.Controls.Add(btnLogEditOK)
        pnlEditLog.Controls.Add(btnLogEditCancel)
        pnlEditLog.Controls.Add(txtLogEditReturn)
        pnlEditLog.Location = New System.Drawing.Point(281, 2)
        pnlEditLog.Size = New System.Drawing.Size(240, 240)
        hscLogEditSelect.LargeChange = 1
        hscLogEditSelect.Location = New System.Drawing.Point(121, 121)
        hscLogEditSelect.Maximum = 1
        hscLogEditSelect.Minimum = -1
        hscLogEditSelect.Size = New System.Drawing.Size(40, 20)
        lblLogEditEntryNum.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        lblLogEditEntryNum.Location = New System.Drawing.Point(117, 118)
        lblLogEditEntryNum.Size = New System.Drawing.Size(124, 23)
        lblLogEditEntryNum.Text = "Entry #"
        lblLogEditEntryNum.TextAlign = System.Drawing.ContentAlignment.TopRight
        btnLogEditApply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnLogEditApply.Location = New System.Drawing.Point(104, 145)
        btnLogEditApply.Size = New System.Drawing.Size(43, 20)
        btnLogEditApply.Text = "Apply"
        btnLogEditHold.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnLogEditHold.Location = New System.Drawing.Point(55, 145)
        btnLogEditHold.Size = New System.Drawing.Size(46, 20)
        btnLogEditHold.Text = "Hold"
        btnLogEditHold.Visible = False
        tabLogEdit.Controls.Add(tabLogEditQSO)
        tabLogEdit.Controls.Add(tabLogEditQTH)
        tabLogEdit.Controls.Add(tabEditLogContest)
        tabLogEdit.SelectedIndex = 0
        tabLogEdit.Size = New System.Drawing.Size(797, 140)
        tabLogEditQSO.Controls.Add(chkQSLR)
        tabLogEditQSO.Controls.Add(chkQSLS)
        tabLogEditQSO.Controls.Add(txtLogEditOper)
        tabLogEditQSO.Controls.Add(Label13)
        tabLogEditQSO.Controls.Add(txtLogEditRSTR)
        tabLogEditQSO.Controls.Add(TxtLogEditRSTS)
        tabLogEditQSO.Controls.Add(Label9)
        tabLogEditQSO.Controls.Add(Label16)
        tabLogEditQSO.Controls.Add(btnLogEditNow)
        tabLogEditQSO.Controls.Add(txtLogEditDate)
        tabLogEditQSO.Controls.Add(Label19)
        tabLogEditQSO.Controls.Add(txtLogEditPwr)
        tabLogEditQSO.Controls.Add(txtLogEditFreq)
        tabLogEditQSO.Controls.Add(cboLogEditMode)
        tabLogEditQSO.Controls.Add(txtLogEditCall)
        tabLogEditQSO.Controls.Add(Label8)
        tabLogEditQSO.Controls.Add(Label11)
        tabLogEditQSO.Controls.Add(Label14)
        tabLogEditQSO.Controls.Add(Label15)
        tabLogEditQSO.Controls.Add(Label22)
        tabLogEditQSO.Controls.Add(btnLogCallLookup)
        tabLogEditQSO.Controls.Add(btnLogEditUpdate)
        tabLogEditQSO.Controls.Add(Label18)
        tabLogEditQSO.Controls.Add(cboLogEditBand)
        tabLogEditQSO.Location = New System.Drawing.Point(4, 4)
        tabLogEditQSO.Size = New System.Drawing.Size(633, 114)
        tabLogEditQSO.Text = "QSO"
        chkQSLR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        chkQSLR.Location = New System.Drawing.Point(183, 94)
        chkQSLR.Size = New System.Drawing.Size(57, 16)
        chkQSLR.Text = "QSL-R"
        chkQSLS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        chkQSLS.Location = New System.Drawing.Point(128, 94)
        chkQSLS.Size = New System.Drawing.Size(62, 16)
        chkQSLS.Text = "QSL-S"
        txtLogEditOper.AcceptsReturn = True
        txtLogEditOper.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        txtLogEditOper.Location = New System.Drawing.Point(35, 89)
        txtLogEditOper.MaxLength = 0
        txtLogEditOper.Multiline = True
        txtLogEditOper.Size = New System.Drawing.Size(79, 17)
        txtLogEditOper.Text = ""
        txtLogEditOper.WordWrap = False
        Label13.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Label13.Location = New System.Drawing.Point(-7, 89)
        Label13.Size = New System.Drawing.Size(43, 17)
        Label13.Text = "Oper"
        Label13.TextAlign = System.Drawing.ContentAlignment.TopRight
        txtLogEditRSTR.AcceptsReturn = True
        txtLogEditRSTR.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        txtLogEditRSTR.Location = New System.Drawing.Point(167, 72)
        txtLogEditRSTR.MaxLength = 0
        txtLogEditRSTR.Multiline = True
        txtLogEditRSTR.Size = New System.Drawing.Size(57, 17)
        txtLogEditRSTR.Text = ""
        txtLogEditRSTR.WordWrap = False
        TxtLogEditRSTS.AcceptsReturn = True
        TxtLogEditRSTS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        TxtLogEditRSTS.Location = New System.Drawing.Point(167, 55)
        TxtLogEditRSTS.MaxLength = 0
        TxtLogEditRSTS.Multiline = True
        TxtLogEditRSTS.Size = New System.Drawing.Size(57, 17)
        TxtLogEditRSTS.Text = ""
        TxtLogEditRSTS.WordWrap = False
        Label9.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Label9.Location = New System.Drawing.Point(-8, 55)
        Label9.Size = New System.Drawing.Size(43, 17)
        Label9.Text = "Band"
        Label9.TextAlign = System.Drawing.ContentAlignment.TopRight
        Label16.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Label16.Location = New System.Drawing.Point(-8, 4)
        Label16.Size = New System.Drawing.Size(43, 17)
        Label16.Text = "Dt/Tm"
        Label16.TextAlign = System.Drawing.ContentAlignment.TopRight
        btnLogEditNow.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnLogEditNow.Location = New System.Drawing.Point(211, 3)
        btnLogEditNow.Size = New System.Drawing.Size(15, 20)
        btnLogEditNow.Text = "*"
        txtLogEditDate.AcceptsReturn = True
        txtLogEditDate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        txtLogEditDate.Location = New System.Drawing.Point(35, 4)
        txtLogEditDate.MaxLength = 0
        txtLogEditDate.Multiline = True
        txtLogEditDate.Size = New System.Drawing.Size(177, 17)
        txtLogEditDate.Text = ""
        Label19.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Label19.Location = New System.Drawing.Point(128, 72)
        Label19.Size = New System.Drawing.Size(39, 17)
        Label19.Text = "RST-R"
        Label19.TextAlign = System.Drawing.ContentAlignment.TopRight
        txtLogEditPwr.AcceptsReturn = True
        txtLogEditPwr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        txtLogEditPwr.Location = New System.Drawing.Point(35, 72)
        txtLogEditPwr.MaxLength = 0
        txtLogEditPwr.Multiline = True
        txtLogEditPwr.Size = New System.Drawing.Size(79, 17)
        txtLogEditPwr.Text = ""
        txtLogEditPwr.WordWrap = False
        txtLogEditFreq.AcceptsReturn = True
        txtLogEditFreq.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        txtLogEditFreq.Location = New System.Drawing.Point(35, 38)
        txtLogEditFreq.MaxLength = 12
        txtLogEditFreq.Multiline = True
        txtLogEditFreq.Size = New System.Drawing.Size(79, 17)
        txtLogEditFreq.Text = ""
        cboLogEditMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        cboLogEditMode.Items.Add("SSB")
        cboLogEditMode.Items.Add("CW")
        cboLogEditMode.Items.Add("AM")
        cboLogEditMode.Items.Add("FM")
        cboLogEditMode.Items.Add("RTTY")
        cboLogEditMode.Items.Add("Tor")
        cboLogEditMode.Items.Add("Clo")
        cboLogEditMode.Items.Add("Pac")
        cboLogEditMode.Items.Add("Pkt")
        cboLogEditMode.Items.Add("ATV")
        cboLogEditMode.Items.Add("SSTV")
        cboLogEditMode.Location = New System.Drawing.Point(167, 36)
        cboLogEditMode.Size = New System.Drawing.Size(57, 21)
        txtLogEditCall.AcceptsReturn = True
        txtLogEditCall.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        txtLogEditCall.Location = New System.Drawing.Point(35, 21)
        txtLogEditCall.MaxLength = 0
        txtLogEditCall.Multiline = True
        txtLogEditCall.Size = New System.Drawing.Size(79, 17)
        txtLogEditCall.Text = ""
        txtLogEditCall.WordWrap = False
        Label8.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Label8.Location = New System.Drawing.Point(-7, 72)
        Label8.Size = New System.Drawing.Size(43, 17)
        Label8.Text = "TxPwr"
        Label8.TextAlign = System.Drawing.ContentAlignment.TopRight
        Label11.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Label11.Location = New System.Drawing.Point(128, 55)
        Label11.Size = New System.Drawing.Size(39, 17)
        Label11.Text = "RST-S"
        Label11.TextAlign = System.Drawing.ContentAlignment.TopRight
        Label14.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Label14.Location = New System.Drawing.Point(-9, 38)
        Label14.Size = New System.Drawing.Size(44, 17)
        Label14.Text = "Freq"
        Label14.TextAlign = System.Drawing.ContentAlignment.TopRight
        Label15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Label15.Location = New System.Drawing.Point(-8, 21)
        Label15.Size = New System.Drawing.Size(43, 17)
        Label15.Text = "Call"
        Label15.TextAlign = System.Drawing.ContentAlignment.TopRight
        Label22.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Label22.Location = New System.Drawing.Point(138, 21)
        Label22.Size = New System.Drawing.Size(88, 16)
        Label22.Text = "Click * to update"
        Label22.TextAlign = System.Drawing.ContentAlignment.TopRight
        btnLogCallLookup.Enabled = False
        btnLogCallLookup.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnLogCallLookup.Location = New System.Drawing.Point(114, 19)
        btnLogCallLookup.Size = New System.Drawing.Size(15, 20)
        btnLogCallLookup.Text = "*"
        btnLogEditUpdate.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        btnLogEditUpdate.Location = New System.Drawing.Point(114, 36)
        btnLogEditUpdate.Size = New System.Drawing.Size(15, 20)
        btnLogEditUpdate.Text = "*"
        Label18.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Label18.Location = New System.Drawing.Point(128, 38)
        Label18.Size = New System.Drawing.Size(39, 17)
        Label18.Text = "Mode"
        Label18.TextAlign = System.Drawing.ContentAlignment.TopRight
        cboLogEditBand.Items.Add("Gen1")
        cboLogEditBand.Items.Add("Gen2")
        cboLogEditBand.Items.Add("Gen3")
        cboLogEditBand.Items.Add("AM")
        cboLogEditBand.Items.Add("160 m")
        cboLogEditBand.Items.Add("80 m")
        cboLogEditBand.Items.Add("60 m")
        cboLogEditBand.Items.Add("40 m")
        cboLogEditBand.Items.Add("30 m")
        cboLogEditBand.Items.Add("20 m")
        cboLogEditBand.Items.Add("17 m")
        cboLogEditBand.Items.Add("15 m")
        cboLogEditBand.Items.Add("12 m")
        cboLogEditBand.Items.Add("10 m")
        cboLogEditBand.Items.Add("6 m")
        cboLogEditBand.Items.Add("2 m")
        cboLogEditBand.Items.Add("1.2 m")
        cboLogEditBand.Items.Add("70 cm")
        cboLogEditBand.Items.Add("33 cm")
        cboLogEditBand.Items.Add("WBFM")
        cboLogEditBand.Items.Add("VHF1")
        cboLogEditBand.Items.Add("VHF2")
        cboLogEditBand.Items.Add("VHF3")
        cboLogEditBand.Items.Add("200")
        cboLogEditBand.Items.Add("300")
        cboLogEditBand.Items.Add("400")
        cboLogEditBand.Items.Add("500")
        cboLogEditBand.Items.Add("600")
        cboLogEditBand.Items.Add("700")
        cboLogEditBand.Items.Add("800")
        cboLogEditBand.Items.Add("900")
        cboLogEditBand.Items.Add("1000")
        cboLogEditBand.Items.Add("1100")
        cboLogEditBand.Items.Add("1200")
        cboLogEditBand.Location = New System.Drawing.Point(35, 53)
        cboLogEditBand.Size = New System.Drawing.Size(79, 22)
        tabLogEditQTH.Controls.Add(txtLogEditName)
    End Sub
#End Region
End Class
