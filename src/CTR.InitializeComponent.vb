Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CTR))
        Me.tmrPoll = New System.Windows.Forms.Timer
        Me.tmrTimeout = New System.Windows.Forms.Timer
        Me.mnuFile = New System.Windows.Forms.MenuItem
        Me.MenuItem7 = New System.Windows.Forms.MenuItem
        Me.mnuNewLog = New System.Windows.Forms.MenuItem
        Me.MenuItem4 = New System.Windows.Forms.MenuItem
        Me.mnuOpenLog = New System.Windows.Forms.MenuItem
        Me.mnuSaveLog = New System.Windows.Forms.MenuItem
        Me.MenuItem5 = New System.Windows.Forms.MenuItem
        Me.mnuNewList = New System.Windows.Forms.MenuItem
        Me.MenuItem9 = New System.Windows.Forms.MenuItem
        Me.mnuOpenList = New System.Windows.Forms.MenuItem
        Me.mnuSaveList = New System.Windows.Forms.MenuItem
        Me.MenuItem2 = New System.Windows.Forms.MenuItem
        Me.mnuLoadDXLog = New System.Windows.Forms.MenuItem
        Me.mnuSaveDX2Log = New System.Windows.Forms.MenuItem
        Me.MenuItem25 = New System.Windows.Forms.MenuItem
        Me.mnuAutoAnnounce = New System.Windows.Forms.MenuItem
        Me.mnuAnnounceCall = New System.Windows.Forms.MenuItem
        Me.MenuItem29 = New System.Windows.Forms.MenuItem
        Me.mnuEnableHdwareBtns = New System.Windows.Forms.MenuItem
        Me.MenuItem18 = New System.Windows.Forms.MenuItem
        Me.MenuItem3 = New System.Windows.Forms.MenuItem
        Me.mnuMMDDYYYY = New System.Windows.Forms.MenuItem
        Me.mnuDDMMYYYY = New System.Windows.Forms.MenuItem
        Me.MenuItem13 = New System.Windows.Forms.MenuItem
        Me.mnuYYYYMMDD = New System.Windows.Forms.MenuItem
        Me.mnuYYYYDDMM = New System.Windows.Forms.MenuItem
        Me.mnuDecimalEquals = New System.Windows.Forms.MenuItem
        Me.mnuDecimalPeriod = New System.Windows.Forms.MenuItem
        Me.mnuDecimalComma = New System.Windows.Forms.MenuItem
        Me.mnuSetTime = New System.Windows.Forms.MenuItem
        Me.MenuItem26 = New System.Windows.Forms.MenuItem
        Me.mnuCallsignLookup = New System.Windows.Forms.MenuItem
        Me.MenuItem21 = New System.Windows.Forms.MenuItem
        Me.mnuAbout = New System.Windows.Forms.MenuItem
        Me.mnuCtrlExit = New System.Windows.Forms.MenuItem
        Me.mainMnu1 = New System.Windows.Forms.MainMenu
        Me.mnuCom = New System.Windows.Forms.MenuItem
        Me.mnuComPort = New System.Windows.Forms.MenuItem
        Me.mnuHostAdrs = New System.Windows.Forms.MenuItem
        Me.mnuBluetooth = New System.Windows.Forms.MenuItem
        Me.MenuItem8 = New System.Windows.Forms.MenuItem
        Me.mnuCom1 = New System.Windows.Forms.MenuItem
        Me.mnuCom2 = New System.Windows.Forms.MenuItem
        Me.mnuCom3 = New System.Windows.Forms.MenuItem
        Me.mnuCom4 = New System.Windows.Forms.MenuItem
        Me.mnuCom5 = New System.Windows.Forms.MenuItem
        Me.mnuCom6 = New System.Windows.Forms.MenuItem
        Me.mnuCom7 = New System.Windows.Forms.MenuItem
        Me.mnuCom8 = New System.Windows.Forms.MenuItem
        Me.mnuBaud = New System.Windows.Forms.MenuItem
        Me.mnuHostPort = New System.Windows.Forms.MenuItem
        Me.MenuItem10 = New System.Windows.Forms.MenuItem
        Me.mnu38400 = New System.Windows.Forms.MenuItem
        Me.mnu19200 = New System.Windows.Forms.MenuItem
        Me.mnu9600 = New System.Windows.Forms.MenuItem
        Me.mnu4800 = New System.Windows.Forms.MenuItem
        Me.mnu1200 = New System.Windows.Forms.MenuItem
        Me.MenuItem15 = New System.Windows.Forms.MenuItem
        Me.mnuPollSpeed = New System.Windows.Forms.MenuItem
        Me.MenuItem14 = New System.Windows.Forms.MenuItem
        Me.mnuHardwarePTT = New System.Windows.Forms.MenuItem
        Me.mnuSoftwarePTT = New System.Windows.Forms.MenuItem
        Me.MenuItem19 = New System.Windows.Forms.MenuItem
        Me.mnuPTTTimeout = New System.Windows.Forms.MenuItem
        Me.mnuIcomAdrs = New System.Windows.Forms.MenuItem
        Me.mnuScanOptions = New System.Windows.Forms.MenuItem
        Me.mnuScanSpeed = New System.Windows.Forms.MenuItem
        Me.mnuScanPause = New System.Windows.Forms.MenuItem
        Me.mnuUnSq = New System.Windows.Forms.MenuItem
        Me.mnuUnSqPause = New System.Windows.Forms.MenuItem
        Me.mnuUnSqHold = New System.Windows.Forms.MenuItem
        Me.mnuUnSqStop = New System.Windows.Forms.MenuItem
        Me.mnuSMtr = New System.Windows.Forms.MenuItem
        Me.mnuSMtrSet = New System.Windows.Forms.MenuItem
        Me.MenuItem24 = New System.Windows.Forms.MenuItem
        Me.mnuSMtrPause = New System.Windows.Forms.MenuItem
        Me.mnuSMtrHold = New System.Windows.Forms.MenuItem
        Me.mnuSMtrStop = New System.Windows.Forms.MenuItem
        Me.MenuItem6 = New System.Windows.Forms.MenuItem
        Me.mnuClearHistory = New System.Windows.Forms.MenuItem
        Me.mnuListOptions = New System.Windows.Forms.MenuItem
        Me.mnuListToggleSel = New System.Windows.Forms.MenuItem
        Me.MenuItem12 = New System.Windows.Forms.MenuItem
        Me.mnuListSelAll = New System.Windows.Forms.MenuItem
        Me.mnuListUnSel = New System.Windows.Forms.MenuItem
        Me.MenuItem17 = New System.Windows.Forms.MenuItem
        Me.mnuListSortName = New System.Windows.Forms.MenuItem
        Me.mnuListSortRxFreq = New System.Windows.Forms.MenuItem
        Me.mnuListSortRxMode = New System.Windows.Forms.MenuItem
        Me.MenuItem27 = New System.Windows.Forms.MenuItem
        Me.mnuListAdd = New System.Windows.Forms.MenuItem
        Me.mnuListEdit = New System.Windows.Forms.MenuItem
        Me.mnuListDel = New System.Windows.Forms.MenuItem
        Me.MenuItem1 = New System.Windows.Forms.MenuItem
        Me.mnuTrackSelected = New System.Windows.Forms.MenuItem
        Me.mnuSaveScanActivity = New System.Windows.Forms.MenuItem
        Me.mnuLogOptions = New System.Windows.Forms.MenuItem
        Me.mnuLogAdd = New System.Windows.Forms.MenuItem
        Me.mnuLogEdit = New System.Windows.Forms.MenuItem
        Me.mnuLogDelete = New System.Windows.Forms.MenuItem
        Me.mnuDXOptions = New System.Windows.Forms.MenuItem
        Me.mnuRadioDiagnostics = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrAddWhiteSpace = New System.Windows.Forms.MenuItem
        Me.MenuItem16 = New System.Windows.Forms.MenuItem
        Me.mnuGetPrevSpots = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrSave2Log = New System.Windows.Forms.MenuItem
        Me.MenuItem33 = New System.Windows.Forms.MenuItem
        Me.mnuDXAutoCallLookup = New System.Windows.Forms.MenuItem
        Me.mnuKeyOptions = New System.Windows.Forms.MenuItem
        Me.mnuKeyMsgs = New System.Windows.Forms.MenuItem
        Me.MenuItem20 = New System.Windows.Forms.MenuItem
        Me.mnuKeyM1 = New System.Windows.Forms.MenuItem
        Me.mnuKeyM2 = New System.Windows.Forms.MenuItem
        Me.mnuKeyM3 = New System.Windows.Forms.MenuItem
        Me.mnuKeyM4 = New System.Windows.Forms.MenuItem
        Me.mnuKeyM5 = New System.Windows.Forms.MenuItem
        Me.mnuKeyM6 = New System.Windows.Forms.MenuItem
        Me.MenuItem22 = New System.Windows.Forms.MenuItem
        Me.mnuKeyCQ1 = New System.Windows.Forms.MenuItem
        Me.mnuKeyCQ2 = New System.Windows.Forms.MenuItem
        Me.MenuItem32 = New System.Windows.Forms.MenuItem
        Me.mnuKeyTnx = New System.Windows.Forms.MenuItem
        Me.mnuKeyRST = New System.Windows.Forms.MenuItem
        Me.mnuKeyQTH = New System.Windows.Forms.MenuItem
        Me.mnuKeyName = New System.Windows.Forms.MenuItem
        Me.mnuKeyBrag = New System.Windows.Forms.MenuItem
        Me.mnuKeyBk2U = New System.Windows.Forms.MenuItem
        Me.MenuItem30 = New System.Windows.Forms.MenuItem
        Me.mnuKeyCT1 = New System.Windows.Forms.MenuItem
        Me.mnuKeyCT2 = New System.Windows.Forms.MenuItem
        Me.mnuKeyTxFile = New System.Windows.Forms.MenuItem
        Me.MenuItem28 = New System.Windows.Forms.MenuItem
        Me.mnuKeySettings = New System.Windows.Forms.MenuItem
        Me.MenuItem23 = New System.Windows.Forms.MenuItem
        Me.mnuKeyBoard1 = New System.Windows.Forms.MenuItem
        Me.mnuKeyboard2 = New System.Windows.Forms.MenuItem
        Me.mnuKeyUsePPCKeybd = New System.Windows.Forms.MenuItem
        Me.tabCtrl = New System.Windows.Forms.TabControl
        Me.tabControl = New System.Windows.Forms.TabPage
        Me.pnlScope = New System.Windows.Forms.Panel
        Me.btnScopeHold = New System.Windows.Forms.Button
        Me.btnZoom = New System.Windows.Forms.Button
        Me.picScope = New System.Windows.Forms.PictureBox
        Me.cboModel = New System.Windows.Forms.ComboBox
        Me.cboToneType = New System.Windows.Forms.ComboBox
        Me.lblTxOffset = New System.Windows.Forms.Label
        Me.txtTxOffset = New System.Windows.Forms.TextBox
        Me.cboTone = New System.Windows.Forms.ComboBox
        Me.picBtnBar = New System.Windows.Forms.PictureBox
        Me.btnCtrlPTT = New System.Windows.Forms.Button
        Me.cboRadio = New System.Windows.Forms.ComboBox
        Me.cboSliderRes = New System.Windows.Forms.ComboBox
        Me.lblNotes = New System.Windows.Forms.Label
        Me.cboScanType = New System.Windows.Forms.ComboBox
        Me.chkVFOMode = New System.Windows.Forms.CheckBox
        Me.lblNarrow = New System.Windows.Forms.Label
        Me.lblName = New System.Windows.Forms.Label
        Me.txtFreqScroll = New System.Windows.Forms.TextBox
        Me.txtFreq = New System.Windows.Forms.TextBox
        Me.chkUseCBOMode = New System.Windows.Forms.CheckBox
        Me.cboMode = New System.Windows.Forms.ComboBox
        Me.cboHistory = New System.Windows.Forms.ComboBox
        Me.vsc1m = New System.Windows.Forms.VScrollBar
        Me.vsc100k = New System.Windows.Forms.VScrollBar
        Me.vsc10k = New System.Windows.Forms.VScrollBar
        Me.vsc1000 = New System.Windows.Forms.VScrollBar
        Me.vsc100 = New System.Windows.Forms.VScrollBar
        Me.vsc10 = New System.Windows.Forms.VScrollBar
        Me.pnlScanRange = New System.Windows.Forms.Panel
        Me.txtScanOldEnd = New System.Windows.Forms.TextBox
        Me.txtScanOldStart = New System.Windows.Forms.TextBox
        Me.txtScanEnd = New System.Windows.Forms.TextBox
        Me.txtScanStart = New System.Windows.Forms.TextBox
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.btnScanRangeCancel = New System.Windows.Forms.Button
        Me.btnScanRangeOK = New System.Windows.Forms.Button
        Me.btnLock = New System.Windows.Forms.Button
        Me.cboBand = New System.Windows.Forms.ComboBox
        Me.lblMem = New System.Windows.Forms.Label
        Me.chkBandSpread = New System.Windows.Forms.CheckBox
        Me.btnCtrlLog = New System.Windows.Forms.Button
        Me.btnPlayWav = New System.Windows.Forms.Button
        Me.btnCtrlSave = New System.Windows.Forms.Button
        Me.btnCtrlSplit = New System.Windows.Forms.Button
        Me.btnAB = New System.Windows.Forms.Button
        Me.btnVFO = New System.Windows.Forms.Button
        Me.btnCtrlScan = New System.Windows.Forms.Button
        Me.vscMem = New System.Windows.Forms.VScrollBar
        Me.vscBand = New System.Windows.Forms.VScrollBar
        Me.hscCoarse = New System.Windows.Forms.HScrollBar
        Me.prgSMtr = New System.Windows.Forms.ProgressBar
        Me.lblSMtr = New System.Windows.Forms.Label
        Me.cboVFOMode = New System.Windows.Forms.ComboBox
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.cboDCS = New System.Windows.Forms.ComboBox
        Me.btnBtnBar = New System.Windows.Forms.Button
        Me.btnCtrlEdit = New System.Windows.Forms.Button
        Me.tabLog = New System.Windows.Forms.TabPage
        Me.pnlEditLog = New System.Windows.Forms.Panel
        Me.hscLogEditSelect = New System.Windows.Forms.HScrollBar
        Me.lblLogEditEntryNum = New System.Windows.Forms.Label
        Me.btnLogEditApply = New System.Windows.Forms.Button
        Me.btnLogEditHold = New System.Windows.Forms.Button
        Me.tabLogEdit = New System.Windows.Forms.TabControl
        Me.tabLogEditQSO = New System.Windows.Forms.TabPage
        Me.chkQSLR = New System.Windows.Forms.CheckBox
        Me.chkQSLS = New System.Windows.Forms.CheckBox
        Me.txtLogEditOper = New System.Windows.Forms.TextBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.txtLogEditRSTR = New System.Windows.Forms.TextBox
        Me.TxtLogEditRSTS = New System.Windows.Forms.TextBox
        Me.Label9 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.btnLogEditNow = New System.Windows.Forms.Button
        Me.txtLogEditDate = New System.Windows.Forms.TextBox
        Me.Label19 = New System.Windows.Forms.Label
        Me.txtLogEditPwr = New System.Windows.Forms.TextBox
        Me.txtLogEditFreq = New System.Windows.Forms.TextBox
        Me.cboLogEditMode = New System.Windows.Forms.ComboBox
        Me.txtLogEditCall = New System.Windows.Forms.TextBox
        Me.Label8 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label22 = New System.Windows.Forms.Label
        Me.btnLogCallLookup = New System.Windows.Forms.Button
        Me.btnLogEditUpdate = New System.Windows.Forms.Button
        Me.Label18 = New System.Windows.Forms.Label
        Me.cboLogEditBand = New System.Windows.Forms.ComboBox
        Me.tabLogEditQTH = New System.Windows.Forms.TabPage
        Me.txtLogEditName = New System.Windows.Forms.TextBox
        Me.Label20 = New System.Windows.Forms.Label
        Me.txtLogEditQTH = New System.Windows.Forms.TextBox
        Me.Label12 = New System.Windows.Forms.Label
        Me.txtLogEditNotes = New System.Windows.Forms.TextBox
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.tabEditLogContest = New System.Windows.Forms.TabPage
        Me.Label35 = New System.Windows.Forms.Label
        Me.Label34 = New System.Windows.Forms.Label
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label32 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtLogEditResult4 = New System.Windows.Forms.TextBox
        Me.txtLogEditResult3 = New System.Windows.Forms.TextBox
        Me.txtLogEditResult2 = New System.Windows.Forms.TextBox
        Me.txtLogEditResult1 = New System.Windows.Forms.TextBox
        Me.Label29 = New System.Windows.Forms.Label
        Me.txtLogEditTag4 = New System.Windows.Forms.TextBox
        Me.txtLogEditTag3 = New System.Windows.Forms.TextBox
        Me.txtLogEditTag2 = New System.Windows.Forms.TextBox
        Me.txtLogEditCntstID = New System.Windows.Forms.TextBox
        Me.Label28 = New System.Windows.Forms.Label
        Me.txtLogEditTag1 = New System.Windows.Forms.TextBox
        Me.txtLogEditSRX = New System.Windows.Forms.TextBox
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtLogEditSTX = New System.Windows.Forms.TextBox
        Me.Label26 = New System.Windows.Forms.Label
        Me.Label36 = New System.Windows.Forms.Label
        Me.btnLogEditDelete = New System.Windows.Forms.Button
        Me.btnLogEditOK = New System.Windows.Forms.Button
        Me.btnLogEditCancel = New System.Windows.Forms.Button
        Me.txtLogEditReturn = New System.Windows.Forms.TextBox
        Me.lblLogModified = New System.Windows.Forms.Label
        Me.lblLogName = New System.Windows.Forms.Label
        Me.grdLog = New System.Windows.Forms.DataGrid
        Me.tabList = New System.Windows.Forms.TabPage
        Me.pnlEditList = New System.Windows.Forms.Panel
        Me.chkListPriority = New System.Windows.Forms.CheckBox
        Me.btnEditSend2Radio = New System.Windows.Forms.Button
        Me.txtEditReturn = New System.Windows.Forms.TextBox
        Me.btnListEditOk = New System.Windows.Forms.Button
        Me.cboEditListHeader = New System.Windows.Forms.ComboBox
        Me.cboListRxMode = New System.Windows.Forms.ComboBox
        Me.txtListRxFreq = New System.Windows.Forms.TextBox
        Me.btnListEditApply = New System.Windows.Forms.Button
        Me.btnListEditCancel = New System.Windows.Forms.Button
        Me.txtListOffset = New System.Windows.Forms.TextBox
        Me.cboListFilter = New System.Windows.Forms.ComboBox
        Me.cboListToneType = New System.Windows.Forms.ComboBox
        Me.cboListTone = New System.Windows.Forms.ComboBox
        Me.txtListNotes = New System.Windows.Forms.TextBox
        Me.txtListName = New System.Windows.Forms.TextBox
        Me.Label10 = New System.Windows.Forms.Label
        Me.lblListFilter = New System.Windows.Forms.Label
        Me.lblListTnCode = New System.Windows.Forms.Label
        Me.lblListTnType = New System.Windows.Forms.Label
        Me.lblListOffset = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.lblListEdit = New System.Windows.Forms.Label
        Me.Label1 = New System.Windows.Forms.Label
        Me.cboListDCS = New System.Windows.Forms.ComboBox
        Me.Label4 = New System.Windows.Forms.Label
        Me.lblListModified = New System.Windows.Forms.Label
        Me.grdList = New System.Windows.Forms.DataGrid
        Me.lblListName = New System.Windows.Forms.Label
        Me.tabDX = New System.Windows.Forms.TabPage
        Me.btnDXFilter = New System.Windows.Forms.Button
        Me.pnlDXFilter = New System.Windows.Forms.Panel
        Me.btnDXClearAll = New System.Windows.Forms.Button
        Me.btnDXSelectAll = New System.Windows.Forms.Button
        Me.btnDXFilterOk = New System.Windows.Forms.Button
        Me.chkDX440 = New System.Windows.Forms.CheckBox
        Me.chkDX220 = New System.Windows.Forms.CheckBox
        Me.chkDX2 = New System.Windows.Forms.CheckBox
        Me.chkDX6 = New System.Windows.Forms.CheckBox
        Me.chkDX10 = New System.Windows.Forms.CheckBox
        Me.chkDX12 = New System.Windows.Forms.CheckBox
        Me.chkDX15 = New System.Windows.Forms.CheckBox
        Me.chkDX17 = New System.Windows.Forms.CheckBox
        Me.chkDX20 = New System.Windows.Forms.CheckBox
        Me.chkDX30 = New System.Windows.Forms.CheckBox
        Me.chkDX40 = New System.Windows.Forms.CheckBox
        Me.chkDX60 = New System.Windows.Forms.CheckBox
        Me.chkDX80 = New System.Windows.Forms.CheckBox
        Me.Label49 = New System.Windows.Forms.Label
        Me.chkDX160 = New System.Windows.Forms.CheckBox
        Me.pnlCallLookUp = New System.Windows.Forms.Panel
        Me.btnCallLookupExit = New System.Windows.Forms.Button
        Me.lblCallName = New System.Windows.Forms.Label
        Me.btnDXClstrClr = New System.Windows.Forms.Button
        Me.chkDXClstrScan4DX = New System.Windows.Forms.CheckBox
        Me.btnDXClstrConn = New System.Windows.Forms.Button
        Me.btnDXClstrTx = New System.Windows.Forms.Button
        Me.txtCall = New System.Windows.Forms.TextBox
        Me.cboDXClstrAdrs = New System.Windows.Forms.ComboBox
        Me.mnuDXClstrAdrs = New System.Windows.Forms.ContextMenu
        Me.mnuDXClstrAddAdrs = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrEditAdrs = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrDelAdrs = New System.Windows.Forms.MenuItem
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.lstLog = New System.Windows.Forms.ListBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtDXClstrTxData = New System.Windows.Forms.TextBox
        Me.cboDXClstrTxData = New System.Windows.Forms.ComboBox
        Me.mnuTxData = New System.Windows.Forms.ContextMenu
        Me.mnuDXClstrEditTxData = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrAddTxData = New System.Windows.Forms.MenuItem
        Me.mnuDXClstrDelTxData = New System.Windows.Forms.MenuItem
        Me.btnDXLookupCall = New System.Windows.Forms.Button
        Me.tabKey = New System.Windows.Forms.TabPage
        Me.chkKeyEdit = New System.Windows.Forms.CheckBox
        Me.btnKeyRpt = New System.Windows.Forms.Button
        Me.btnKey2Log = New System.Windows.Forms.Button
        Me.lblKeyBusy = New System.Windows.Forms.Label
        Me.pnlKeyOptions = New System.Windows.Forms.Panel
        Me.Label47 = New System.Windows.Forms.Label
        Me.chkKeyCTSpacing = New System.Windows.Forms.CheckBox
        Me.btnKeyOptionsOK = New System.Windows.Forms.Button
        Me.Label46 = New System.Windows.Forms.Label
        Me.Label45 = New System.Windows.Forms.Label
        Me.cboKeyFarnsSpd = New System.Windows.Forms.ComboBox
        Me.chkKeyAutoSpace = New System.Windows.Forms.CheckBox
        Me.Label44 = New System.Windows.Forms.Label
        Me.cboKeySideTone = New System.Windows.Forms.ComboBox
        Me.Label43 = New System.Windows.Forms.Label
        Me.cboKeyOutput = New System.Windows.Forms.ComboBox
        Me.chkKeySwap = New System.Windows.Forms.CheckBox
        Me.Label42 = New System.Windows.Forms.Label
        Me.cboKeyMode = New System.Windows.Forms.ComboBox
        Me.txtKeyBuffer = New System.Windows.Forms.TextBox
        Me.btnKeyClear = New System.Windows.Forms.Button
        Me.txtKeyTx = New System.Windows.Forms.TextBox
        Me.btnKeyPause = New System.Windows.Forms.Button
        Me.btnKeyTune = New System.Windows.Forms.Button
        Me.cboKeyWPM = New System.Windows.Forms.ComboBox
        Me.Label41 = New System.Windows.Forms.Label
        Me.btnKeyM6 = New System.Windows.Forms.Button
        Me.btnKeyM5 = New System.Windows.Forms.Button
        Me.btnKeyM3 = New System.Windows.Forms.Button
        Me.btnKeyM2 = New System.Windows.Forms.Button
        Me.btnKeyCT1 = New System.Windows.Forms.Button
        Me.btnKeyCT2 = New System.Windows.Forms.Button
        Me.btnKeyBrag = New System.Windows.Forms.Button
        Me.btnKeyStrt = New System.Windows.Forms.Button
        Me.btnKeySTX = New System.Windows.Forms.Button
        Me.btnKeyCQ1 = New System.Windows.Forms.Button
        Me.btnKeyCQ2 = New System.Windows.Forms.Button
        Me.btnKeyBk2U = New System.Windows.Forms.Button
        Me.btnKeyName = New System.Windows.Forms.Button
        Me.btnKeyQTH = New System.Windows.Forms.Button
        Me.btnKeyRST = New System.Windows.Forms.Button
        Me.btnKeyCall = New System.Windows.Forms.Button
        Me.btnKeyMe = New System.Windows.Forms.Button
        Me.btnKeyM1 = New System.Windows.Forms.Button
        Me.btnKeyM4 = New System.Windows.Forms.Button
        Me.picVibroplex = New System.Windows.Forms.PictureBox
        Me.picKeyboard = New System.Windows.Forms.PictureBox
        Me.lblKeyPdl = New System.Windows.Forms.Label
        Me.pnlKeyPad = New System.Windows.Forms.Panel
        Me.lblKeyPad = New System.Windows.Forms.Label
        Me.txtKeyPadReturnType = New System.Windows.Forms.TextBox
        Me.btnDot = New System.Windows.Forms.Button
        Me.btn0 = New System.Windows.Forms.Button
        Me.btn3 = New System.Windows.Forms.Button
        Me.btn2 = New System.Windows.Forms.Button
        Me.btnClr = New System.Windows.Forms.Button
        Me.btn6 = New System.Windows.Forms.Button
        Me.btn5 = New System.Windows.Forms.Button
        Me.btnBack = New System.Windows.Forms.Button
        Me.btn9 = New System.Windows.Forms.Button
        Me.btn8 = New System.Windows.Forms.Button
        Me.btnEsc = New System.Windows.Forms.Button
        Me.btn1 = New System.Windows.Forms.Button
        Me.btn4 = New System.Windows.Forms.Button
        Me.btn7 = New System.Windows.Forms.Button
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnMinus = New System.Windows.Forms.Button
        Me.btnPlus = New System.Windows.Forms.Button
        Me.txtFreqInput = New System.Windows.Forms.TextBox
        Me.grdMem = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdRxFreq = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdRxMode = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdShift = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdTxShift = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdTxMode = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdCTCSS = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdCode = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdDisplay = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdCol1 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdCol2 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdCol3 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.grdCol4 = New System.Windows.Forms.DataGridTextBoxColumn
        Me.openFileDialog = New System.Windows.Forms.OpenFileDialog
        Me.saveFileDialog = New System.Windows.Forms.SaveFileDialog
        Me.chkOnLine = New System.Windows.Forms.CheckBox
        Me.inpPanel = New Microsoft.WindowsCE.Forms.InputPanel
        Me.tmrSocDX = New System.Windows.Forms.Timer
        Me.tmrDelay = New System.Windows.Forms.Timer
        Me.tmrSocRadio = New System.Windows.Forms.Timer
        Me.pnlBluetooth = New System.Windows.Forms.Panel
        Me.Label53 = New System.Windows.Forms.Label
        Me.cboBTType = New System.Windows.Forms.ComboBox
        Me.Label48 = New System.Windows.Forms.Label
        Me.cboBluePower = New System.Windows.Forms.ComboBox
        Me.Label40 = New System.Windows.Forms.Label
        Me.cboBlueTxPwr = New System.Windows.Forms.ComboBox
        Me.Label39 = New System.Windows.Forms.Label
        Me.cboBlueBaud = New System.Windows.Forms.ComboBox
        Me.txtBlueName = New System.Windows.Forms.TextBox
        Me.btnBluetoothExit = New System.Windows.Forms.Button
        Me.btnBlueSave = New System.Windows.Forms.Button
        Me.Label37 = New System.Windows.Forms.Label
        Me.Label38 = New System.Windows.Forms.Label
        Me.pnlBlueProgress = New System.Windows.Forms.Panel
        Me.lblBlueProgress = New System.Windows.Forms.Label
        Me.chkKeyOnLine = New System.Windows.Forms.CheckBox
        Me.ImageList1 = New System.Windows.Forms.ImageList
        Me.picKeyPress = New System.Windows.Forms.PictureBox
        Me.ImageList2 = New System.Windows.Forms.ImageList
        Me.tmrHouseKeeping = New System.Windows.Forms.Timer
        '
        'tmrPoll
        '
        Me.tmrPoll.Interval = 1000
        '
        'tmrTimeout
        '
        Me.tmrTimeout.Interval = 900
        '
        'mnuFile
        '
        Me.mnuFile.MenuItems.Add(Me.MenuItem7)
        Me.mnuFile.MenuItems.Add(Me.MenuItem5)
        Me.mnuFile.MenuItems.Add(Me.MenuItem2)
        Me.mnuFile.MenuItems.Add(Me.MenuItem25)
        Me.mnuFile.MenuItems.Add(Me.MenuItem26)
        Me.mnuFile.MenuItems.Add(Me.mnuCallsignLookup)
        Me.mnuFile.MenuItems.Add(Me.MenuItem21)
        Me.mnuFile.MenuItems.Add(Me.mnuAbout)
        Me.mnuFile.MenuItems.Add(Me.mnuCtrlExit)
        Me.mnuFile.Text = "File"
        '
        'MenuItem7
        '
        Me.MenuItem7.MenuItems.Add(Me.mnuNewLog)
        Me.MenuItem7.MenuItems.Add(Me.MenuItem4)
        Me.MenuItem7.MenuItems.Add(Me.mnuOpenLog)
        Me.MenuItem7.MenuItems.Add(Me.mnuSaveLog)
        Me.MenuItem7.Text = "Log"
        '
        'mnuNewLog
        '
        Me.mnuNewLog.Text = "New Log"
        '
        'MenuItem4
        '
        Me.MenuItem4.Text = "-"
        '
        'mnuOpenLog
        '
        Me.mnuOpenLog.Text = "Open Log"
        '
        'mnuSaveLog
        '
        Me.mnuSaveLog.Text = "Save Log"
        '
        'MenuItem5
        '
        Me.MenuItem5.MenuItems.Add(Me.mnuNewList)
        Me.MenuItem5.MenuItems.Add(Me.MenuItem9)
        Me.MenuItem5.MenuItems.Add(Me.mnuOpenList)
        Me.MenuItem5.MenuItems.Add(Me.mnuSaveList)
        Me.MenuItem5.Text = "List"
        '
        'mnuNewList
        '
        Me.mnuNewList.Text = "New List"
        '
        'MenuItem9
        '
        Me.MenuItem9.Text = "-"
        '
        'mnuOpenList
        '
        Me.mnuOpenList.Text = "Open List"
        '
        'mnuSaveList
        '
        Me.mnuSaveList.Text = "Save List"
        '
        'MenuItem2
        '
        Me.MenuItem2.MenuItems.Add(Me.mnuLoadDXLog)
        Me.MenuItem2.MenuItems.Add(Me.mnuSaveDX2Log)
        Me.MenuItem2.Text = "DX Clstr"
        '
        'mnuLoadDXLog
        '
        Me.mnuLoadDXLog.Text = "Open DX Clstr File"
        '
        'mnuSaveDX2Log
        '
        Me.mnuSaveDX2Log.Text = "Save DX Clstr File"
        '
        'MenuItem25
        '
        Me.MenuItem25.MenuItems.Add(Me.mnuAutoAnnounce)
        Me.MenuItem25.MenuItems.Add(Me.mnuAnnounceCall)
        Me.MenuItem25.MenuItems.Add(Me.MenuItem29)
        Me.MenuItem25.MenuItems.Add(Me.mnuEnableHdwareBtns)
        Me.MenuItem25.MenuItems.Add(Me.MenuItem18)
        Me.MenuItem25.MenuItems.Add(Me.MenuItem3)
        Me.MenuItem25.MenuItems.Add(Me.mnuDecimalEquals)
        Me.MenuItem25.MenuItems.Add(Me.mnuSetTime)
        Me.MenuItem25.Text = "Options"
        '
        'mnuAutoAnnounce
        '
        Me.mnuAutoAnnounce.Text = "Auto-Announce Freq/Mode"
        '
        'mnuAnnounceCall
        '
        Me.mnuAnnounceCall.Text = "Auto-Announce Call"
        '
        'MenuItem29
        '
        Me.MenuItem29.Text = "-"
        '
        'mnuEnableHdwareBtns
        '
        Me.mnuEnableHdwareBtns.Text = "Enable Hardware Buttons"
        '
        'MenuItem18
        '
        Me.MenuItem18.Text = "-"
        '
        'MenuItem3
        '
        Me.MenuItem3.MenuItems.Add(Me.mnuMMDDYYYY)
        Me.MenuItem3.MenuItems.Add(Me.mnuDDMMYYYY)
        Me.MenuItem3.MenuItems.Add(Me.MenuItem13)
        Me.MenuItem3.MenuItems.Add(Me.mnuYYYYMMDD)
        Me.MenuItem3.MenuItems.Add(Me.mnuYYYYDDMM)
        Me.MenuItem3.Text = "Local Date Format"
        '
        'mnuMMDDYYYY
        '
        Me.mnuMMDDYYYY.Checked = True
        Me.mnuMMDDYYYY.Text = "MM DD YYYY"
        '
        'mnuDDMMYYYY
        '
        Me.mnuDDMMYYYY.Text = "DD MM YYYY"
        '
        'MenuItem13
        '
        Me.MenuItem13.Text = "-"
        '
        'mnuYYYYMMDD
        '
        Me.mnuYYYYMMDD.Text = "YYYY MM DD"
        '
        'mnuYYYYDDMM
        '
        Me.mnuYYYYDDMM.Text = "YYYY DD MM"
        '
        'mnuDecimalEquals
        '
        Me.mnuDecimalEquals.MenuItems.Add(Me.mnuDecimalPeriod)
        Me.mnuDecimalEquals.MenuItems.Add(Me.mnuDecimalComma)
        Me.mnuDecimalEquals.Text = "Decimal = ."
        '
        'mnuDecimalPeriod
        '
        Me.mnuDecimalPeriod.Checked = True
        Me.mnuDecimalPeriod.Text = "Period"
        '
        'mnuDecimalComma
        '
        Me.mnuDecimalComma.Text = "Comma"
        '
        'mnuSetTime
        '
        Me.mnuSetTime.Text = "Set Time"
        '
        'MenuItem26
        '
        Me.MenuItem26.Text = "-"
        '
        'mnuCallsignLookup
        '
        Me.mnuCallsignLookup.Text = "Callsign Lookup"
        '
        'MenuItem21
        '
        Me.MenuItem21.Text = "-"
        '
        'mnuAbout
        '
        Me.mnuAbout.Text = "About"
        '
        'mnuCtrlExit
        '
        Me.mnuCtrlExit.Text = "Exit"
        '
        'mainMnu1
        '
        Me.mainMnu1.MenuItems.Add(Me.mnuFile)
        Me.mainMnu1.MenuItems.Add(Me.mnuCom)
        Me.mainMnu1.MenuItems.Add(Me.mnuScanOptions)
        Me.mainMnu1.MenuItems.Add(Me.mnuListOptions)
        Me.mainMnu1.MenuItems.Add(Me.mnuLogOptions)
        Me.mainMnu1.MenuItems.Add(Me.mnuDXOptions)
        Me.mainMnu1.MenuItems.Add(Me.mnuKeyOptions)
        '
        'mnuCom
        '
        Me.mnuCom.MenuItems.Add(Me.mnuComPort)
        Me.mnuCom.MenuItems.Add(Me.mnuBaud)
        Me.mnuCom.MenuItems.Add(Me.MenuItem15)
        Me.mnuCom.MenuItems.Add(Me.mnuPollSpeed)
        Me.mnuCom.MenuItems.Add(Me.MenuItem14)
        Me.mnuCom.MenuItems.Add(Me.mnuIcomAdrs)
        Me.mnuCom.Text = "  Comm"
        '
        'mnuComPort
        '
        Me.mnuComPort.MenuItems.Add(Me.mnuHostAdrs)
        Me.mnuComPort.MenuItems.Add(Me.mnuBluetooth)
        Me.mnuComPort.MenuItems.Add(Me.MenuItem8)
        Me.mnuComPort.MenuItems.Add(Me.mnuCom1)
        Me.mnuComPort.MenuItems.Add(Me.mnuCom2)
        Me.mnuComPort.MenuItems.Add(Me.mnuCom3)
        Me.mnuComPort.MenuItems.Add(Me.mnuCom4)
        Me.mnuComPort.MenuItems.Add(Me.mnuCom5)
        Me.mnuComPort.MenuItems.Add(Me.mnuCom6)
        Me.mnuComPort.MenuItems.Add(Me.mnuCom7)
        Me.mnuComPort.MenuItems.Add(Me.mnuCom8)
        Me.mnuComPort.Text = "Com Port = 1"
        '
        'mnuHostAdrs
        '
        Me.mnuHostAdrs.Text = "TCP/IP Host Adrs/URL"
        '
        'mnuBluetooth
        '
        Me.mnuBluetooth.Text = "Bluetooth Options"
        '
        'MenuItem8
        '
        Me.MenuItem8.Text = "-"
        '
        'mnuCom1
        '
        Me.mnuCom1.Text = "COM1"
        '
        'mnuCom2
        '
        Me.mnuCom2.Text = "COM2"
        '
        'mnuCom3
        '
        Me.mnuCom3.Text = "COM3"
        '
        'mnuCom4
        '
        Me.mnuCom4.Text = "COM4"
        '
        'mnuCom5
        '
        Me.mnuCom5.Text = "COM5"
        '
        'mnuCom6
        '
        Me.mnuCom6.Text = "COM6"
        '
        'mnuCom7
        '
        Me.mnuCom7.Text = "COM7"
        '
        'mnuCom8
        '
        Me.mnuCom8.Text = "COM8"
        '
        'mnuBaud
        '
        Me.mnuBaud.MenuItems.Add(Me.mnuHostPort)
        Me.mnuBaud.MenuItems.Add(Me.MenuItem10)
        Me.mnuBaud.MenuItems.Add(Me.mnu38400)
        Me.mnuBaud.MenuItems.Add(Me.mnu19200)
        Me.mnuBaud.MenuItems.Add(Me.mnu9600)
        Me.mnuBaud.MenuItems.Add(Me.mnu4800)
        Me.mnuBaud.MenuItems.Add(Me.mnu1200)
        Me.mnuBaud.Text = "Baud = 38400"
        '
        'mnuHostPort
        '
        Me.mnuHostPort.Text = "TCP/IP Host Port"
        '
        'MenuItem10
        '
        Me.MenuItem10.Text = "-"
        '
        'mnu38400
        '
        Me.mnu38400.Text = "38400"
        '
        'mnu19200
        '
        Me.mnu19200.Text = "19200"
        '
        'mnu9600
        '
        Me.mnu9600.Text = "9600"
        '
        'mnu4800
        '
        Me.mnu4800.Text = "4800"
        '
        'mnu1200
        '
        Me.mnu1200.Text = "1200"
        '
        'MenuItem15
        '
        Me.MenuItem15.Text = "-"
        '
        'mnuPollSpeed
        '
        Me.mnuPollSpeed.Text = "Poll Speed=350 mS"
        '
        'MenuItem14
        '
        Me.MenuItem14.MenuItems.Add(Me.mnuHardwarePTT)
        Me.MenuItem14.MenuItems.Add(Me.mnuSoftwarePTT)
        Me.MenuItem14.MenuItems.Add(Me.MenuItem19)
        Me.MenuItem14.MenuItems.Add(Me.mnuPTTTimeout)
        Me.MenuItem14.Text = "PTT Options"
        '
        'mnuHardwarePTT
        '
        Me.mnuHardwarePTT.Text = "Hardware PTT"
        '
        'mnuSoftwarePTT
        '
        Me.mnuSoftwarePTT.Text = "Software PTT"
        '
        'MenuItem19
        '
        Me.MenuItem19.Text = "-"
        '
        'mnuPTTTimeout
        '
        Me.mnuPTTTimeout.Text = "Timeout=120s"
        '
        'mnuIcomAdrs
        '
        Me.mnuIcomAdrs.Text = "Icom Adrs=04 "
        '
        'mnuScanOptions
        '
        Me.mnuScanOptions.MenuItems.Add(Me.mnuScanSpeed)
        Me.mnuScanOptions.MenuItems.Add(Me.mnuScanPause)
        Me.mnuScanOptions.MenuItems.Add(Me.mnuUnSq)
        Me.mnuScanOptions.MenuItems.Add(Me.mnuSMtr)
        Me.mnuScanOptions.MenuItems.Add(Me.MenuItem6)
        Me.mnuScanOptions.MenuItems.Add(Me.mnuClearHistory)
        Me.mnuScanOptions.Text = "Scan-Options"
        '
        'mnuScanSpeed
        '
        Me.mnuScanSpeed.Text = "Scan Speed (500 mS)"
        '
        'mnuScanPause
        '
        Me.mnuScanPause.Text = "Scan Pause (5000 ms)"
        '
        'mnuUnSq
        '
        Me.mnuUnSq.MenuItems.Add(Me.mnuUnSqPause)
        Me.mnuUnSq.MenuItems.Add(Me.mnuUnSqHold)
        Me.mnuUnSq.MenuItems.Add(Me.mnuUnSqStop)
        Me.mnuUnSq.Text = "On Unsquelch"
        '
        'mnuUnSqPause
        '
        Me.mnuUnSqPause.Text = "Pause"
        '
        'mnuUnSqHold
        '
        Me.mnuUnSqHold.Text = "Hold"
        '
        'mnuUnSqStop
        '
        Me.mnuUnSqStop.Text = "Stop"
        '
        'mnuSMtr
        '
        Me.mnuSMtr.MenuItems.Add(Me.mnuSMtrSet)
        Me.mnuSMtr.MenuItems.Add(Me.MenuItem24)
        Me.mnuSMtr.MenuItems.Add(Me.mnuSMtrPause)
        Me.mnuSMtr.MenuItems.Add(Me.mnuSMtrHold)
        Me.mnuSMtr.MenuItems.Add(Me.mnuSMtrStop)
        Me.mnuSMtr.Text = "On S-Meter"
        '
        'mnuSMtrSet
        '
        Me.mnuSMtrSet.Text = "Set Threshold"
        '
        'MenuItem24
        '
        Me.MenuItem24.Text = "-"
        '
        'mnuSMtrPause
        '
        Me.mnuSMtrPause.Text = "Pause"
        '
        'mnuSMtrHold
        '
        Me.mnuSMtrHold.Text = "Hold"
        '
        'mnuSMtrStop
        '
        Me.mnuSMtrStop.Text = "Stop"
        '
        'MenuItem6
        '
        Me.MenuItem6.Text = "-"
        '
        'mnuClearHistory
        '
        Me.mnuClearHistory.Text = "Clear History"
        '
        'mnuListOptions
        '
        Me.mnuListOptions.MenuItems.Add(Me.mnuListToggleSel)
        Me.mnuListOptions.MenuItems.Add(Me.MenuItem12)
        Me.mnuListOptions.MenuItems.Add(Me.MenuItem17)
        Me.mnuListOptions.MenuItems.Add(Me.MenuItem27)
        Me.mnuListOptions.MenuItems.Add(Me.mnuListAdd)
        Me.mnuListOptions.MenuItems.Add(Me.mnuListEdit)
        Me.mnuListOptions.MenuItems.Add(Me.mnuListDel)
        Me.mnuListOptions.MenuItems.Add(Me.MenuItem1)
        Me.mnuListOptions.MenuItems.Add(Me.mnuTrackSelected)
        Me.mnuListOptions.MenuItems.Add(Me.mnuSaveScanActivity)
        Me.mnuListOptions.Text = "List-Options"
        '
        'mnuListToggleSel
        '
        Me.mnuListToggleSel.Text = "Toggle Priority"
        '
        'MenuItem12
        '
        Me.MenuItem12.MenuItems.Add(Me.mnuListSelAll)
        Me.MenuItem12.MenuItems.Add(Me.mnuListUnSel)
        Me.MenuItem12.Text = "Priority"
        '
        'mnuListSelAll
        '
        Me.mnuListSelAll.Text = "Select All"
        '
        'mnuListUnSel
        '
        Me.mnuListUnSel.Text = "Unselect All"
        '
        'MenuItem17
        '
        Me.MenuItem17.MenuItems.Add(Me.mnuListSortName)
        Me.MenuItem17.MenuItems.Add(Me.mnuListSortRxFreq)
        Me.MenuItem17.MenuItems.Add(Me.mnuListSortRxMode)
        Me.MenuItem17.Text = "Sort by"
        '
        'mnuListSortName
        '
        Me.mnuListSortName.Text = "Name"
        '
        'mnuListSortRxFreq
        '
        Me.mnuListSortRxFreq.Text = "RxFreq"
        '
        'mnuListSortRxMode
        '
        Me.mnuListSortRxMode.Text = "RxMode"
        '
        'MenuItem27
        '
        Me.MenuItem27.Text = "-"
        '
        'mnuListAdd
        '
        Me.mnuListAdd.Text = "Add"
        '
        'mnuListEdit
        '
        Me.mnuListEdit.Text = "Edit"
        '
        'mnuListDel
        '
        Me.mnuListDel.Text = "Delete"
        '
        'MenuItem1
        '
        Me.MenuItem1.Text = "-"
        '
        'mnuTrackSelected
        '
        Me.mnuTrackSelected.Checked = True
        Me.mnuTrackSelected.Text = "Track Selected"
        '
        'mnuSaveScanActivity
        '
        Me.mnuSaveScanActivity.Text = "Save Scan Activity"
        '
        'mnuLogOptions
        '
        Me.mnuLogOptions.MenuItems.Add(Me.mnuLogAdd)
        Me.mnuLogOptions.MenuItems.Add(Me.mnuLogEdit)
        Me.mnuLogOptions.MenuItems.Add(Me.mnuLogDelete)
        Me.mnuLogOptions.Text = "Log-Options"
        '
        'mnuLogAdd
        '
        Me.mnuLogAdd.Text = "Add"
        '
        'mnuLogEdit
        '
        Me.mnuLogEdit.Text = "Edit"
        '
        'mnuLogDelete
        '
        Me.mnuLogDelete.Text = "Delete"
        '
        'mnuDXOptions
        '
        Me.mnuDXOptions.MenuItems.Add(Me.mnuRadioDiagnostics)
        Me.mnuDXOptions.MenuItems.Add(Me.mnuDXClstrAddWhiteSpace)
        Me.mnuDXOptions.MenuItems.Add(Me.MenuItem16)
        Me.mnuDXOptions.MenuItems.Add(Me.mnuGetPrevSpots)
        Me.mnuDXOptions.MenuItems.Add(Me.mnuDXClstrSave2Log)
        Me.mnuDXOptions.MenuItems.Add(Me.MenuItem33)
        Me.mnuDXOptions.MenuItems.Add(Me.mnuDXAutoCallLookup)
        Me.mnuDXOptions.Text = "DX-Options"
        '
        'mnuRadioDiagnostics
        '
        Me.mnuRadioDiagnostics.Text = "Radio Diagnostics"
        '
        'mnuDXClstrAddWhiteSpace
        '
        Me.mnuDXClstrAddWhiteSpace.Checked = True
        Me.mnuDXClstrAddWhiteSpace.Text = "Add Whitespace"
        '
        'MenuItem16
        '
        Me.MenuItem16.Text = "-"
        '
        'mnuGetPrevSpots
        '
        Me.mnuGetPrevSpots.Checked = True
        Me.mnuGetPrevSpots.Text = "Get Previous Spots"
        '
        'mnuDXClstrSave2Log
        '
        Me.mnuDXClstrSave2Log.Enabled = False
        Me.mnuDXClstrSave2Log.Text = "Save to Log"
        '
        'MenuItem33
        '
        Me.MenuItem33.Text = "-"
        '
        'mnuDXAutoCallLookup
        '
        Me.mnuDXAutoCallLookup.Enabled = False
        Me.mnuDXAutoCallLookup.Text = "Auto Call Lookup"
        '
        'mnuKeyOptions
        '
        Me.mnuKeyOptions.MenuItems.Add(Me.mnuKeyMsgs)
        Me.mnuKeyOptions.MenuItems.Add(Me.mnuKeyTxFile)
        Me.mnuKeyOptions.MenuItems.Add(Me.MenuItem28)
        Me.mnuKeyOptions.MenuItems.Add(Me.mnuKeySettings)
        Me.mnuKeyOptions.MenuItems.Add(Me.MenuItem23)
        Me.mnuKeyOptions.MenuItems.Add(Me.mnuKeyBoard1)
        Me.mnuKeyOptions.MenuItems.Add(Me.mnuKeyboard2)
        Me.mnuKeyOptions.MenuItems.Add(Me.mnuKeyUsePPCKeybd)
        Me.mnuKeyOptions.Text = "Key-Options"
        '
        'mnuKeyMsgs
        '
        Me.mnuKeyMsgs.MenuItems.Add(Me.MenuItem20)
        Me.mnuKeyMsgs.MenuItems.Add(Me.MenuItem22)
        Me.mnuKeyMsgs.MenuItems.Add(Me.mnuKeyCQ1)
        Me.mnuKeyMsgs.MenuItems.Add(Me.mnuKeyCQ2)
        Me.mnuKeyMsgs.MenuItems.Add(Me.MenuItem32)
        Me.mnuKeyMsgs.MenuItems.Add(Me.mnuKeyTnx)
        Me.mnuKeyMsgs.MenuItems.Add(Me.mnuKeyRST)
        Me.mnuKeyMsgs.MenuItems.Add(Me.mnuKeyQTH)
        Me.mnuKeyMsgs.MenuItems.Add(Me.mnuKeyName)
        Me.mnuKeyMsgs.MenuItems.Add(Me.mnuKeyBrag)
        Me.mnuKeyMsgs.MenuItems.Add(Me.mnuKeyBk2U)
        Me.mnuKeyMsgs.MenuItems.Add(Me.MenuItem30)
        Me.mnuKeyMsgs.MenuItems.Add(Me.mnuKeyCT1)
        Me.mnuKeyMsgs.MenuItems.Add(Me.mnuKeyCT2)
        Me.mnuKeyMsgs.Text = "Edit Msgs"
        '
        'MenuItem20
        '
        Me.MenuItem20.MenuItems.Add(Me.mnuKeyM1)
        Me.MenuItem20.MenuItems.Add(Me.mnuKeyM2)
        Me.MenuItem20.MenuItems.Add(Me.mnuKeyM3)
        Me.MenuItem20.MenuItems.Add(Me.mnuKeyM4)
        Me.MenuItem20.MenuItems.Add(Me.mnuKeyM5)
        Me.MenuItem20.MenuItems.Add(Me.mnuKeyM6)
        Me.MenuItem20.Text = "Msg 1-6"
        '
        'mnuKeyM1
        '
        Me.mnuKeyM1.Text = "Msg 1"
        '
        'mnuKeyM2
        '
        Me.mnuKeyM2.Text = "Msg 2"
        '
        'mnuKeyM3
        '
        Me.mnuKeyM3.Text = "Msg 3"
        '
        'mnuKeyM4
        '
        Me.mnuKeyM4.Text = "Msg 4"
        '
        'mnuKeyM5
        '
        Me.mnuKeyM5.Text = "Msg 5"
        '
        'mnuKeyM6
        '
        Me.mnuKeyM6.Text = "Msg 6"
        '
        'MenuItem22
        '
        Me.MenuItem22.Text = "-"
        '
        'mnuKeyCQ1
        '
        Me.mnuKeyCQ1.Text = "CQ1"
        '
        'mnuKeyCQ2
        '
        Me.mnuKeyCQ2.Text = "CQ2"
        '
        'MenuItem32
        '
        Me.MenuItem32.Text = "-"
        '
        'mnuKeyTnx
        '
        Me.mnuKeyTnx.Text = "Tnx"
        '
        'mnuKeyRST
        '
        Me.mnuKeyRST.Text = "RST"
        '
        'mnuKeyQTH
        '
        Me.mnuKeyQTH.Text = "QTH"
        '
        'mnuKeyName
        '
        Me.mnuKeyName.Text = "Name"
        '
        'mnuKeyBrag
        '
        Me.mnuKeyBrag.Text = "Brag"
        '
        'mnuKeyBk2U
        '
        Me.mnuKeyBk2U.Text = "Bk2U"
        '
        'MenuItem30
        '
        Me.MenuItem30.Text = "-"
        '
        'mnuKeyCT1
        '
        Me.mnuKeyCT1.Text = "Contest 1"
        '
        'mnuKeyCT2
        '
        Me.mnuKeyCT2.Text = "Contest 2"
        '
        'mnuKeyTxFile
        '
        Me.mnuKeyTxFile.Enabled = False
        Me.mnuKeyTxFile.Text = "Tx File..."
        '
        'MenuItem28
        '
        Me.MenuItem28.Text = "-"
        '
        'mnuKeySettings
        '
        Me.mnuKeySettings.Enabled = False
        Me.mnuKeySettings.Text = "Settings"
        '
        'MenuItem23
        '
        Me.MenuItem23.Text = "-"
        '
        'mnuKeyBoard1
        '
        Me.mnuKeyBoard1.Checked = True
        Me.mnuKeyBoard1.Text = "Keyboard 1"
        '
        'mnuKeyboard2
        '
        Me.mnuKeyboard2.Text = "Keyboard 2"
        '
        'mnuKeyUsePPCKeybd
        '
        Me.mnuKeyUsePPCKeybd.Text = "PPC Keybd"
        '
        'tabCtrl
        '
        Me.tabCtrl.Controls.Add(Me.tabControl)
        Me.tabCtrl.Controls.Add(Me.tabLog)
        Me.tabCtrl.Controls.Add(Me.tabList)
        Me.tabCtrl.Controls.Add(Me.tabDX)
        Me.tabCtrl.Controls.Add(Me.tabKey)
        Me.tabCtrl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.tabCtrl.SelectedIndex = 0
        Me.tabCtrl.Size = New System.Drawing.Size(797, 268)
        '
        'tabControl
        '
        Me.tabControl.Controls.Add(Me.pnlScope)
        Me.tabControl.Controls.Add(Me.cboModel)
        Me.tabControl.Controls.Add(Me.cboToneType)
        Me.tabControl.Controls.Add(Me.lblTxOffset)
        Me.tabControl.Controls.Add(Me.txtTxOffset)
        Me.tabControl.Controls.Add(Me.cboTone)
        Me.tabControl.Controls.Add(Me.picBtnBar)
        Me.tabControl.Controls.Add(Me.btnCtrlPTT)
        Me.tabControl.Controls.Add(Me.cboRadio)
        Me.tabControl.Controls.Add(Me.cboSliderRes)
        Me.tabControl.Controls.Add(Me.lblNotes)
        Me.tabControl.Controls.Add(Me.cboScanType)
        Me.tabControl.Controls.Add(Me.chkVFOMode)
        Me.tabControl.Controls.Add(Me.lblNarrow)
        Me.tabControl.Controls.Add(Me.lblName)
        Me.tabControl.Controls.Add(Me.txtFreqScroll)
        Me.tabControl.Controls.Add(Me.txtFreq)
        Me.tabControl.Controls.Add(Me.chkUseCBOMode)
        Me.tabControl.Controls.Add(Me.cboMode)
        Me.tabControl.Controls.Add(Me.cboHistory)
        Me.tabControl.Controls.Add(Me.vsc1m)
        Me.tabControl.Controls.Add(Me.vsc100k)
        Me.tabControl.Controls.Add(Me.vsc10k)
        Me.tabControl.Controls.Add(Me.vsc1000)
        Me.tabControl.Controls.Add(Me.vsc100)
        Me.tabControl.Controls.Add(Me.vsc10)
        Me.tabControl.Controls.Add(Me.pnlScanRange)
        Me.tabControl.Controls.Add(Me.btnLock)
        Me.tabControl.Controls.Add(Me.cboBand)
        Me.tabControl.Controls.Add(Me.lblMem)
        Me.tabControl.Controls.Add(Me.chkBandSpread)
        Me.tabControl.Controls.Add(Me.btnCtrlLog)
        Me.tabControl.Controls.Add(Me.btnPlayWav)
        Me.tabControl.Controls.Add(Me.btnCtrlSave)
        Me.tabControl.Controls.Add(Me.btnCtrlSplit)
        Me.tabControl.Controls.Add(Me.btnAB)
        Me.tabControl.Controls.Add(Me.btnVFO)
        Me.tabControl.Controls.Add(Me.btnCtrlScan)
        Me.tabControl.Controls.Add(Me.vscMem)
        Me.tabControl.Controls.Add(Me.vscBand)
        Me.tabControl.Controls.Add(Me.hscCoarse)
        Me.tabControl.Controls.Add(Me.prgSMtr)
        Me.tabControl.Controls.Add(Me.lblSMtr)
        Me.tabControl.Controls.Add(Me.cboVFOMode)
        Me.tabControl.Controls.Add(Me.Panel1)
        Me.tabControl.Controls.Add(Me.cboDCS)
        Me.tabControl.Controls.Add(Me.btnBtnBar)
        Me.tabControl.Controls.Add(Me.btnCtrlEdit)
        Me.tabControl.Location = New System.Drawing.Point(4, 4)
        Me.tabControl.Size = New System.Drawing.Size(789, 242)
        Me.tabControl.Text = "Ctrl"
        '
        'pnlScope
        '
        Me.pnlScope.Controls.Add(Me.btnScopeHold)
        Me.pnlScope.Controls.Add(Me.btnZoom)
        Me.pnlScope.Controls.Add(Me.picScope)
        Me.pnlScope.Location = New System.Drawing.Point(450, 174)
        Me.pnlScope.Size = New System.Drawing.Size(240, 64)
        '
        'btnScopeHold
        '
        Me.btnScopeHold.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnScopeHold.Location = New System.Drawing.Point(228, 0)
        Me.btnScopeHold.Size = New System.Drawing.Size(11, 32)
        Me.btnScopeHold.Text = "-"
        '
        'btnZoom
        '
        Me.btnZoom.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnZoom.Location = New System.Drawing.Point(228, 32)
        Me.btnZoom.Size = New System.Drawing.Size(11, 32)
        Me.btnZoom.Text = "*"
        '
        'picScope
        '
        Me.picScope.Image = CType(resources.GetObject("picScope.Image"), System.Drawing.Image)
        Me.picScope.Size = New System.Drawing.Size(240, 64)
        '
        'cboModel
        '
        Me.cboModel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboModel.Items.Add("FT-100")
        Me.cboModel.Items.Add("FT-8oo")
        Me.cboModel.Items.Add("FT-1000")
        Me.cboModel.Location = New System.Drawing.Point(166, 191)
        Me.cboModel.Size = New System.Drawing.Size(65, 21)
        '
        'cboToneType
        '
        Me.cboToneType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboToneType.Items.Add("No Tone")
        Me.cboToneType.Items.Add("T-Encode")
        Me.cboToneType.Items.Add("T-Enc/Dec")
        Me.cboToneType.Items.Add("DCS")
        Me.cboToneType.Location = New System.Drawing.Point(113, 168)
        Me.cboToneType.Size = New System.Drawing.Size(70, 21)
        Me.cboToneType.Visible = False
        '
        'lblTxOffset
        '
        Me.lblTxOffset.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblTxOffset.Location = New System.Drawing.Point(91, 173)
        Me.lblTxOffset.Size = New System.Drawing.Size(25, 15)
        Me.lblTxOffset.Text = "MHz"
        Me.lblTxOffset.Visible = False
        '
        'txtTxOffset
        '
        Me.txtTxOffset.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtTxOffset.Location = New System.Drawing.Point(52, 168)
        Me.txtTxOffset.Size = New System.Drawing.Size(39, 21)
        Me.txtTxOffset.Text = ""
        Me.txtTxOffset.Visible = False
        '
        'cboTone
        '
        Me.cboTone.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboTone.Items.Add("")
        Me.cboTone.Items.Add("67.0")
        Me.cboTone.Items.Add("69.3")
        Me.cboTone.Items.Add("71.9")
        Me.cboTone.Items.Add("74.4")
        Me.cboTone.Items.Add("77.0")
        Me.cboTone.Items.Add("79.7")
        Me.cboTone.Items.Add("82.5")
        Me.cboTone.Items.Add("85.4")
        Me.cboTone.Items.Add("88.5")
        Me.cboTone.Items.Add("91.5")
        Me.cboTone.Items.Add("94.8")
        Me.cboTone.Items.Add("97.4")
        Me.cboTone.Items.Add("100.0")
        Me.cboTone.Items.Add("103.5")
        Me.cboTone.Items.Add("107.2")
        Me.cboTone.Items.Add("110.9")
        Me.cboTone.Items.Add("114.8")
        Me.cboTone.Items.Add("118.8")
        Me.cboTone.Items.Add("123.0")
        Me.cboTone.Items.Add("127.3")
        Me.cboTone.Items.Add("131.8")
        Me.cboTone.Items.Add("136.5")
        Me.cboTone.Items.Add("141.3")
        Me.cboTone.Items.Add("146.2")
        Me.cboTone.Items.Add("151.4")
        Me.cboTone.Items.Add("156.7")
        Me.cboTone.Items.Add("159.8")
        Me.cboTone.Items.Add("162.2")
        Me.cboTone.Items.Add("165.5")
        Me.cboTone.Items.Add("167.9")
        Me.cboTone.Items.Add("171.3")
        Me.cboTone.Items.Add("173.8")
        Me.cboTone.Items.Add("177.3")
        Me.cboTone.Items.Add("179.9")
        Me.cboTone.Items.Add("183.5")
        Me.cboTone.Items.Add("186.2")
        Me.cboTone.Items.Add("189.9")
        Me.cboTone.Items.Add("192.8")
        Me.cboTone.Items.Add("196.6")
        Me.cboTone.Items.Add("199.5")
        Me.cboTone.Items.Add("203.5")
        Me.cboTone.Items.Add("206.5")
        Me.cboTone.Items.Add("210.7")
        Me.cboTone.Items.Add("218.1")
        Me.cboTone.Items.Add("225.7")
        Me.cboTone.Items.Add("229.1")
        Me.cboTone.Items.Add("233.6")
        Me.cboTone.Items.Add("241.8")
        Me.cboTone.Items.Add("250.3")
        Me.cboTone.Items.Add("254.1")
        Me.cboTone.Location = New System.Drawing.Point(181, 168)
        Me.cboTone.Size = New System.Drawing.Size(49, 21)
        Me.cboTone.Visible = False
        '
        'picBtnBar
        '
        Me.picBtnBar.Image = CType(resources.GetObject("picBtnBar.Image"), System.Drawing.Image)
        Me.picBtnBar.Location = New System.Drawing.Point(342, 14)
        Me.picBtnBar.Size = New System.Drawing.Size(221, 34)
        Me.picBtnBar.Visible = False
        '
        'btnCtrlPTT
        '
        Me.btnCtrlPTT.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnCtrlPTT.Location = New System.Drawing.Point(90, 191)
        Me.btnCtrlPTT.Size = New System.Drawing.Size(77, 21)
        Me.btnCtrlPTT.Text = "PTT"
        Me.btnCtrlPTT.Visible = False
        '
        'cboRadio
        '
        Me.cboRadio.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboRadio.Items.Add("Elecraft")
        Me.cboRadio.Items.Add("Icom")
        Me.cboRadio.Items.Add("Kenwood")
        Me.cboRadio.Items.Add("Yaesu")
        Me.cboRadio.Location = New System.Drawing.Point(166, 211)
        Me.cboRadio.Size = New System.Drawing.Size(65, 21)
        '
        'cboSliderRes
        '
        Me.cboSliderRes.Items.Add("10 Hz")
        Me.cboSliderRes.Items.Add("100 Hz")
        Me.cboSliderRes.Items.Add("1 kHz")
        Me.cboSliderRes.Items.Add("2 kHz")
        Me.cboSliderRes.Items.Add("5 kHz")
        Me.cboSliderRes.Items.Add("6.25 kHz")
        Me.cboSliderRes.Items.Add("8.33 kHz")
        Me.cboSliderRes.Items.Add("9 kHz")
        Me.cboSliderRes.Items.Add("10 kHz")
        Me.cboSliderRes.Items.Add("12.5 kHz")
        InitializeComponentPart2()
        InitializeComponentPart3()
        InitializeComponentPart4()
        InitializeComponentPart5()
    End Sub

#End Region

End Class
