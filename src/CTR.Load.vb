Imports System.IO
Imports System.Reflection
Imports System.Math
Imports System.Threading
Imports SerialNET

Partial Public Class CTR
    Inherits System.Windows.Forms.Form


#Region " CTR Setup "

    ''' <summary>
    ''' Runs once at form load. It builds the memory list and log grids, sets control colours
    ''' and defaults, loads the ini file, then either accepts a call and key or falls into demo
    ''' mode before the common START_UP steps.
    ''' </summary>
    Private Sub frmMain_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Dim stExePath As String

        Dim serialLicense As SerialNET.License = New SerialNET.License

        Me.Text = "CTR - " & stVersion

        serialLicense.LicenseKey = "YOUR-SERIALNET-LICENSE-KEY"

        ' stRootPath is the folder of the running assembly with a trailing "\", so callers can
        ' append a file name directly.
        stExePath = New Uri(Assembly.GetExecutingAssembly().GetName().CodeBase).LocalPath
        stRootPath = System.IO.Path.GetDirectoryName(stExePath) & "\"

        Dim colM As New DataGridTextBoxColumn
        Dim colName As New DataGridTextBoxColumn
        Dim colRxFreq As New DataGridTextBoxColumn
        Dim colRxMode As New DataGridTextBoxColumn
        Dim colTxShift As New DataGridTextBoxColumn
        Dim colOffset As New DataGridTextBoxColumn
        Dim colTnType As New DataGridTextBoxColumn
        Dim colTnCode As New DataGridTextBoxColumn
        Dim colDisp As New DataGridTextBoxColumn
        Dim colNotes As New DataGridTextBoxColumn

        ' Layout of the list grid
        With colM         'Memory channel #
            ' Only colM here and colDateTime in the log grid leave NullText unset, so an empty
            ' cell in those columns shows the column style's default null text instead of a
            ' blank.
            .HeaderText = "M#"
            .MappingName = "M#"
            .Width = 25
        End With
        ' GridColumnStyles order is the display order, and the .Item(row, col) writes below
        ' index by it. Each MappingName must match a freqList column name exactly, or that
        ' style is not applied.
        grdListStyle.GridColumnStyles.Add(colM)
        With colName      'Name-Frequently used name fot this frequency
            .HeaderText = "Name"
            .MappingName = "Name"
            .NullText = ""
            .Width = 90
        End With
        grdListStyle.GridColumnStyles.Add(colName)
        With colRxFreq    'Rx frequency
            .HeaderText = "RxFreq"
            .MappingName = "RxFreq"
            .NullText = ""
            .Width = 70
        End With
        grdListStyle.GridColumnStyles.Add(colRxFreq)
        With colRxMode    'Rx demodulator mode
            .HeaderText = "RxMode"
            .MappingName = "RxMode"
            .NullText = ""
            .Width = 50
        End With
        grdListStyle.GridColumnStyles.Add(colRxMode)
        With colTxShift   'Tx shift +, -, 0
            .HeaderText = "TxShift"
            .MappingName = "TxShift"
            .NullText = ""
            .Width = 50
        End With
        grdListStyle.GridColumnStyles.Add(colTxShift)
        With colOffset    'Tx split frequency
            .HeaderText = "Offset"
            .MappingName = "Offset"
            .NullText = ""
            .Width = 50
        End With
        grdListStyle.GridColumnStyles.Add(colOffset)
        With colTnType    'Tone type on, off, CT, DCS
            .HeaderText = "TnType"
            .MappingName = "TnType"
            .NullText = ""
            .Width = 55
        End With
        grdListStyle.GridColumnStyles.Add(colTnType)
        With colTnCode    'Tone or DCS pitch
            .HeaderText = "TnCode"
            .MappingName = "TnCode"
            .NullText = ""
            .Width = 45
        End With
        grdListStyle.GridColumnStyles.Add(colTnCode)
        With colDisp      'Display mode - Freq, Name, Mem #
            .HeaderText = "Disp"
            .MappingName = "Disp"
            .NullText = ""
            .Width = 31
        End With
        grdListStyle.GridColumnStyles.Add(colDisp)
        With colNotes     'Notes for this frequency
            .HeaderText = "Notes"
            .MappingName = "Notes"
            .NullText = ""
            .Width = 200
        End With
        grdListStyle.GridColumnStyles.Add(colNotes)

        With freqList
            ' These names and their order must stay in step with the grdListStyle MappingNames
            ' above, so that column n here is .Item(0, n) below.
            .Columns.Add("M#")
            .Columns.Add("Name")
            .Columns.Add("RxFreq")
            .Columns.Add("RxMode")
            .Columns.Add("TxShift")
            .Columns.Add("Offset")
            .Columns.Add("TnType")
            .Columns.Add("TnCode")
            .Columns.Add("Disp")
            .Columns.Add("Notes")

            ' One empty row is added so row 0 exists for the .Item(0, n) writes; with no rows,
            ' those writes have no cell to land in. newRow is reused for the log table further
            ' down.
            newRow = freqList.NewRow()
            .Rows.Add(newRow)
        End With

        ' Build the list grid
        With grdList
            ' The grid stays hidden while its style, data source and first row are set, and is
            ' shown again once row 0 is filled.
            .Visible = False
            .TableStyles.Clear()
            .TableStyles.Add(grdListStyle)
            .DataSource = freqList
            .ColumnHeadersVisible = True
            .RowHeadersVisible = False
            ' Mono's DataGrid takes CurrentRowIndex only once its window exists, and the List tab
            ' is not shown at start, so the window is made here.
            .Handle.ToInt64()

            .Item(0, 0) = "1"                    'Memory channel #
            .Item(0, 1) = "WWV-5"                'Name
            ' Frequencies are text grouped by threes with periods and padded with leading
            ' spaces to 12 characters, e.g. "   5.000.000" is 5,000,000.
            .Item(0, 2) = "   5.000.000"         'Rx frequency
            .Item(0, 3) = "AM"                   'Rx mode
            .Item(0, 4) = ""                     'Tx shift
            .Item(0, 5) = ""                     'Tx offset
            .Item(0, 6) = ""                     'Tone type
            .Item(0, 7) = ""                     'Tone code
            .Item(0, 8) = "Freq"                 'Display type
            .Item(0, 9) = ""                     'Notes

            .Visible = True
        End With

        Dim colDateTime As New DataGridTextBoxColumn
        Dim colCall As New DataGridTextBoxColumn
        Dim colFreq As New DataGridTextBoxColumn
        Dim colMode As New DataGridTextBoxColumn
        Dim colPwr As New DataGridTextBoxColumn
        Dim colRSTs As New DataGridTextBoxColumn
        Dim colRSTr As New DataGridTextBoxColumn
        Dim colName1 As New DataGridTextBoxColumn
        Dim colQTH As New DataGridTextBoxColumn
        Dim colComment As New DataGridTextBoxColumn
        Dim colQSLs As New DataGridTextBoxColumn
        Dim colQSLr As New DataGridTextBoxColumn
        Dim colBand As New DataGridTextBoxColumn
        Dim colOper As New DataGridTextBoxColumn
        Dim colContest As New DataGridTextBoxColumn
        Dim colTxSN As New DataGridTextBoxColumn
        Dim colRxSN As New DataGridTextBoxColumn
        Dim colUser1 As New DataGridTextBoxColumn
        Dim colUser2 As New DataGridTextBoxColumn
        Dim colUser3 As New DataGridTextBoxColumn
        Dim colUser4 As New DataGridTextBoxColumn

        ' colDateTime sets no NullText, unlike the other log columns.
        With colDateTime  'Log data and time
            .HeaderText = "Date-Time"
            .MappingName = "Date-Time"
            .Width = 112
        End With
        grdLogStyle.GridColumnStyles.Add(colDateTime)
        With colCall      'Call sign
            .HeaderText = "Call"
            .MappingName = "Call"
            .NullText = ""
            .Width = 60
        End With
        grdLogStyle.GridColumnStyles.Add(colCall)
        With colFreq      'Frequency
            .HeaderText = "Freq"
            .MappingName = "Freq"
            .NullText = ""
            .Width = 72
        End With
        grdLogStyle.GridColumnStyles.Add(colFreq)
        With colMode      'Mode
            .HeaderText = "Mode"
            .MappingName = "Mode"
            .NullText = ""
            .Width = 40
        End With
        grdLogStyle.GridColumnStyles.Add(colMode)
        With colPwr       'Pwr
            .HeaderText = "Pwr"
            .MappingName = "Pwr"
            .NullText = ""
            .Width = 45
        End With
        grdLogStyle.GridColumnStyles.Add(colPwr)
        With colRSTs      'RST-S
            .HeaderText = "RST-S"
            .MappingName = "RST-S"
            .NullText = ""
            .Width = 50
        End With
        grdLogStyle.GridColumnStyles.Add(colRSTs)
        With colRSTr      'RST-R
            .HeaderText = "RST-R"
            .MappingName = "RST-R"
            .NullText = ""
            .Width = 50
        End With
        grdLogStyle.GridColumnStyles.Add(colRSTr)
        With colName1     'Name
            .HeaderText = "Name"
            .MappingName = "Name"
            .NullText = ""
            .Width = 80
        End With
        grdLogStyle.GridColumnStyles.Add(colName1)
        With colQTH       'QTH
            .HeaderText = "QTH"
            .MappingName = "QTH"
            .NullText = ""
            .Width = 200
        End With
        grdLogStyle.GridColumnStyles.Add(colQTH)
        With colComment   'Comment
            .HeaderText = "Comments"
            .MappingName = "Comments"
            .NullText = ""
            .Width = 200
        End With
        grdLogStyle.GridColumnStyles.Add(colComment)
        With colQSLs      'QSLs status
            .HeaderText = "QSL-S"
            .MappingName = "QSL-S"
            .NullText = ""
            .Width = 40
        End With
        grdLogStyle.GridColumnStyles.Add(colQSLs)
        With colQSLr      'QSLr status
            .HeaderText = "QSL-R"
            .MappingName = "QSL-R"
            .NullText = ""
            .Width = 40
        End With
        grdLogStyle.GridColumnStyles.Add(colQSLr)
        With colBand      'Band
            .HeaderText = "Band"
            .MappingName = "Band"
            .NullText = ""
            .Width = 40
        End With
        grdLogStyle.GridColumnStyles.Add(colBand)
        With colOper      'Operator
            .HeaderText = "Oper"
            .MappingName = "Oper"
            .NullText = ""
            .Width = 60
        End With
        grdLogStyle.GridColumnStyles.Add(colOper)
        With colContest   'Contest ID
            .HeaderText = "Cntst ID"
            .MappingName = "Cntst ID"
            .NullText = ""
            .Width = 60
        End With
        grdLogStyle.GridColumnStyles.Add(colContest)
        With colTxSN      'Tx SN
            .HeaderText = "Tx SN"
            .MappingName = "Tx SN"
            .NullText = ""
            .Width = 60
        End With
        grdLogStyle.GridColumnStyles.Add(colTxSN)
        With colRxSN      'Rx SN
            .HeaderText = "Rx SN"
            .MappingName = "Rx SN"
            .NullText = ""
            .Width = 60
        End With
        grdLogStyle.GridColumnStyles.Add(colRxSN)
        With colUser1     'User 1
            .HeaderText = "User 1"
            .MappingName = "User 1"
            .NullText = ""
            .Width = 120
        End With
        grdLogStyle.GridColumnStyles.Add(colUser1)
        With colUser2    'User 2
            .HeaderText = "User 2"
            .MappingName = "User 2"
            .NullText = ""
            .Width = 120
        End With
        grdLogStyle.GridColumnStyles.Add(colUser2)
        With colUser3    'User 3
            .HeaderText = "User 3"
            .MappingName = "User 3"
            .NullText = ""
            .Width = 120
        End With
        grdLogStyle.GridColumnStyles.Add(colUser3)
        With colUser4    'User 4
            .HeaderText = "User 4"
            .MappingName = "User 4"
            .NullText = ""
            .Width = 120
        End With
        grdLogStyle.GridColumnStyles.Add(colUser4)

        ' Names must match the grdLogStyle MappingNames exactly, including the spaces in
        ' "Cntst ID", "Tx SN", "Rx SN" and "User 1" to "User 4". Order gives the .Item column
        ' index.
        With logList
            .Columns.Add("Date-Time")
            .Columns.Add("Call")
            .Columns.Add("Freq")
            .Columns.Add("Mode")
            .Columns.Add("Pwr")
            .Columns.Add("RST-S")
            .Columns.Add("RST-R")
            .Columns.Add("Name")
            .Columns.Add("QTH")
            .Columns.Add("Comments")
            .Columns.Add("QSL-S")
            .Columns.Add("QSL-R")
            .Columns.Add("Band")
            .Columns.Add("Oper")
            .Columns.Add("Cntst ID")
            .Columns.Add("Tx SN")
            .Columns.Add("Rx SN")
            .Columns.Add("User 1")
            .Columns.Add("User 2")
            .Columns.Add("User 3")
            .Columns.Add("User 4")

            ' As with freqList, this blank row gives .Item(0, n) a row to write into.
            newRow = logList.NewRow()
            .Rows.Add(newRow)
        End With

        ' Create the log grid
        With grdLog
            .Visible = False
            .TableStyles.Clear()
            .TableStyles.Add(grdLogStyle)
            .DataSource = logList
            .ColumnHeadersVisible = True
            .RowHeadersVisible = False
            ' Mono's DataGrid takes CurrentRowIndex only once its window exists, and the Log tab
            ' is not shown at start, so the window is made here.
            .Handle.ToInt64()

            ' Indexes 0 to 20 follow the logList column order.
            .Item(0, 0) = ""                    'Date-Time
            .Item(0, 1) = ""                    'Call
            .Item(0, 2) = ""                    'Freq
            .Item(0, 3) = ""                    'Mode
            .Item(0, 4) = ""                    'Pwr
            .Item(0, 5) = ""                    'RST-S
            .Item(0, 6) = ""                    'RST-R
            .Item(0, 7) = ""                    'Name
            .Item(0, 8) = ""                    'QTH
            .Item(0, 9) = ""                    'Comment
            ' Every log field starts empty, so AddEntry2Log fills this row in place.
            .Item(0, 10) = ""                   'QSLs
            .Item(0, 11) = ""                   'QSLr
            .Item(0, 12) = ""                   'Band
            .Item(0, 13) = ""                   'Oper
            .Item(0, 14) = ""                   'Cntst ID
            .Item(0, 15) = ""                   'Tx SN
            .Item(0, 16) = ""                   'Rx SN
            .Item(0, 17) = ""                   'user 1
            .Item(0, 18) = ""                   'user 2
            .Item(0, 19) = ""                   'user 3
            .Item(0, 20) = ""                   'user 4

            .Visible = True

        End With

        ' The serial port properties are changed first at runtime
        ' rather than in the properties window, to make it more
        ' likely you'll see the initial conditions when debugging.

        With SerialPort
            ' Defaults are 38400 baud, 8 data bits, no parity, one stop bit and no
            ' handshaking. The menu checks after OpenIniFile read ComPort and BaudRate from
            ' here, so anything the ini load assigns to them is what gets checked.
            .ComPort = 1
            .BaudRate = 38400
            .ByteSize = 8
            .Parity = SerialNET.Parity.Parity_None
            .StopBits = SerialNET.StopBits.StopBits_One
            .BufferSize = 0
            .Enabled = False                     'This one's optional, but it makes the example more foolproof.
            .DTR = True                          'A setting of False might disable your rig's handshake.
            .RTS = True                          'A setting of False might disable your rig's handshake.
            ' With Handshake set to none, DTR and RTS are simply held True as line levels.
            .Handshake = SerialNET.Handshake.HANDSHAKE_NONE
            .StartTrigger = ""
            .EndTrigger = ""
        End With

        mnuScanOptions.Text = "      Scan-Options"
        mnuListOptions.Text = " "
        mnuLogOptions.Text = " "
        mnuDXOptions.Text = " "
        mnuKeyOptions.Text = " "

        picVibroplex.Left = 1
        picVibroplex.Top = 154
        picVibroplex.Visible = True

        ' set default date display to mm dd yyyy and decimal period
        mnuMMDDYYYY.Checked = True
        ' The four date-format items act as one choice, so exactly one is checked.
        ' Month-day-year is the default.
        mnuDDMMYYYY.Checked = False
        mnuYYYYMMDD.Checked = False
        mnuYYYYDDMM.Checked = False
        ' Period and comma form a second pair with exactly one checked.
        mnuDecimalPeriod.Checked = True
        mnuDecimalComma.Checked = False

        mnuTrackSelected.Checked = True
        mnuDXClstrAddWhiteSpace.Checked = True

        'Init VFO button
        With btnVFO
            .Text = "VFO-A"
            .BackColor = Color.LemonChiffon
            .Visible = False
        End With

        'Init AB button
        With btnAB
            .Text = "B=A"
            .BackColor = Color.PaleTurquoise
            .Visible = False
        End With

        'Init ctrl split button
        With btnCtrlSplit
            ' btnCtrlSplit copies btnAB's colour, so btnAB must be coloured first.
            .BackColor = btnAB.BackColor
            .Visible = False
        End With

        'Shadow freq display backcolor with vfo btn's
        With txtFreqScroll
            ' txtFreqScroll sits exactly over txtFreq, hidden, with btnVFO's colour. It must
            ' come after btnVFO's BackColor is set.
            .BackColor = btnVFO.BackColor
            .Left = txtFreq.Left
            .Top = txtFreq.Top
            .Visible = False
        End With
        'Shadow normal freq input text box
        txtFreqInput.BackColor = btnVFO.BackColor

        'Init Ctrl Save button
        With btnCtrlSave
            .BackColor = Color.DeepSkyBlue
            .ForeColor = Color.Black
            .Visible = False
        End With

        'Init Ctrl Edit button
        With btnCtrlEdit
            .BackColor = Color.Blue
            .ForeColor = Color.White
            .Visible = False
            ' btnCtrlEdit takes btnCtrlSave's position, so both buttons share one spot, and
            ' both start hidden.
            .Left = btnCtrlSave.Left
            .Top = btnCtrlSave.Top
        End With

        'Init Ctrl Scan button
        With btnCtrlScan
            .BackColor = Color.LightGreen
            .ForeColor = Color.Black
        End With

        'Init Play Wav button
        With btnPlayWav
            .BackColor = Color.Yellow
            .ForeColor = Color.Black
        End With

        'Init Ctrl Log button
        With btnCtrlLog
            .BackColor = Color.SpringGreen
            .ForeColor = Color.Black
            .Visible = False
        End With

        'Init normal yellow colors for log entry buttons
        btnLogEditUpdate.BackColor = Color.Yellow
        btnLogCallLookup.BackColor = Color.Yellow
        btnLogEditNow.BackColor = Color.Yellow
        btnLogEditHold.BackColor = Color.Linen

        'Init Lock button
        With btnLock
            .Text = "Lock"
            .BackColor = Color.LightGreen
            .ForeColor = Color.Black
        End With

        'Init DXClstrConn button
        With btnDXClstrConn
            .BackColor = Color.LightGreen
            .ForeColor = Color.Black
            .Text = "Connect"
            .Enabled = False
        End With

        'Init DXClstrTx button
        With btnDXClstrTx
            .BackColor = Color.Red
            .ForeColor = Color.White
            .Enabled = False
        End With

        'Init DXClstrClr button
        With btnDXClstrClr
            .BackColor = Color.Linen
        End With

        'Init DXLookupCall button
        With btnDXLookupCall
            .BackColor = Color.LightGreen
            .ForeColor = Color.Black
            .Enabled = False
        End With

        'Init DXFilter button
        With btnDXFilter
            .BackColor = Color.LightBlue
        End With

        With btnCtrlPTT
            .BackColor = Color.LightGreen
            .ForeColor = Color.Black
            .Visible = False
        End With

        chkBandSpread.BackColor = Color.LightGray

        ' Clear the scope array
        Dim x As Integer
        ' arScope gets 256 zero entries, index 0 to 255. Add appends, so running this again on
        ' a filled list would make it longer, not reset it.
        For x = 0 To 255
            arScope.Add(0)
        Next

        ' Set up screen scope scan job
        inScopeSamples = 112

        'Init Hold button
        With btnScopeHold
            .Text = "-"
            .BackColor = Color.LightGreen
        End With

        'Init Zoom button
        With btnZoom
            .Text = "*"
            .BackColor = Color.LightBlue
        End With

        'Disable blue teeth settings until later macro version
        txtBlueName.Enabled = False
        cboBlueBaud.Enabled = False
        cboBlueTxPwr.Enabled = False
        cboBluePower.Enabled = False
        btnBlueSave.Enabled = False

        'Init Control Tab Ctrls back colors
        With tabCtrl
            .BackColor = Color.Linen
        End With 'tabCtrl

        ' Each tab copies the colour of the one before it, all tracing back to tabCtrl, so
        ' this order has to hold.
        tabControl.BackColor = tabCtrl.BackColor
        tabList.BackColor = tabControl.BackColor
        tabLog.BackColor = tabControl.BackColor
        tabDX.BackColor = tabControl.BackColor

        'Make sure stuff is hidden
        pnlKeyPad.Visible = False
        pnlEditList.Visible = False
        pnlEditLog.Visible = False
        pnlScanRange.Visible = False
        pnlBluetooth.Visible = False

        'Make sure window back color matches toolbar for toolbar control group color consistancy
        lblKeyPad.BackColor = Color.Blue
        lblKeyPad.ForeColor = Color.White

        'Init lblSMtr
        lblSMtr.Text = ""

        'Init lblMem
        lblMem.Text = ""

        'Make sure narrow fm control label matches drop down boxes
        lblNarrow.BackColor = cboMode.BackColor

        'Set up some global default values

        'Set default scan speed
        inScanSpeed = 500
        ' The menu text "Icom Adrs=04" is written by hand, not built from inIcomAdrs, so
        ' changing one means changing the other.
        inIcomAdrs = 4
        mnuIcomAdrs.Text = "Icom Adrs=04"

        'Set default host socket Ip port spec variables
        stHostAdrs = "127.0.0.1"
        stHostPort = "50000"

        'Set default communication mode
        boComMode = False

        'Set default scan speed
        mnuScanSpeed.Text = "Scan Speed=" & CStr(inScanSpeed) & " mS"

        'Set default scan pause
        inScanPause = 5000
        mnuScanPause.Text = "Scan Pause=" & CStr(inScanPause) & " mS"

        'Set default s-meter squelch threshold
        inSMtrThreshold = 6
        mnuSMtrSet.Text = "S-Mtr>=" & CStr(inSMtrThreshold)

        'Set default poll speed
        inPollSpeed = 350
        ' The poll timer runs at half the poll speed by integer division: 350 \ 2 = 175 ms,
        ' and an odd value drops the half.
        tmrPoll.Interval = inPollSpeed \ 2
        ' The timeout timer uses the same 175 ms interval as the poll timer.
        tmrTimeout.Interval = tmrPoll.Interval

        'Set default call sign
        txtCall.Text = "Demo"

        'Set default scan band range
        txtScanStart.Text = "7.000.000"
        txtScanEnd.Text = "7.100.000"

        With cboRadio
            ' inYaesu, inScanBand and the fixed indexes below must be valid item positions in
            ' their combo boxes. An out-of-range SelectedIndex throws, and a change fires any
            ' SelectedIndexChanged handler during load.
            .SelectedIndex = inYaesu       'Set default radio control
        End With

        ' The Icom address menu starts disabled because the default radio selection is
        ' inYaesu.
        mnuIcomAdrs.Enabled = False

        'Set the drop down list selections to start states
        With cboVFOMode
            .SelectedIndex = 0             'Set default vfo mode to normal
            .Visible = False
        End With

        With cboScanType
            .SelectedIndex = inScanBand    'Set default scan range to band edge
        End With

        With cboBand
            .SelectedIndex = 0             'Set default band select
        End With

        With cboSliderRes
            .SelectedIndex = 2             'Set default slider res
        End With

        With cboToneType
            .SelectedIndex = 0             'Set default tone type
        End With

        With cboDXClstrAdrs
            .SelectedIndex = 0             'Set default DX cluster address
        End With

        'Set browse tuning slider range
        With hscCoarse
            .Maximum = 14899990
            .Minimum = 0
            .Value = 0
        End With

        'Set VFO spinners range
        With vscBand
            ' Each VFO spinner has a range of only -1 to 1 and rests at 0.
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With

        'Set VFO spinners range
        With vsc1m
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With

        'Set VFO spinners range
        With vsc100k
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With

        'Set VFO spinners range
        With vsc10k
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With

        'Set VFO spinners range
        With vsc1000
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With

        'Set VFO spinners range
        With vsc100
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With

        'Set VFO spinners range
        With vsc10
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With

        'Set VFO spinners range
        With vscMem
            .Maximum = 1
            .Minimum = -1
            .Value = 0
        End With

        cboToneType.Visible = False
        cboTone.Visible = False
        cboDCS.Visible = False
        ' cboDCS takes cboTone's position, so the two share one spot. Both start hidden along
        ' with cboToneType.
        cboDCS.Left = cboTone.Left
        cboDCS.Top = cboTone.Top

        'setup dx beacon lists
        With beaconCall
            ' beaconCall and beaconLoc are parallel lists of 18 entries each, where the same
            ' index gives a call and its location. Adding a beacon means adding to both at the
            ' same position.
            .Add("4U1UN")
            .Add("VE8AT")
            .Add("W6WX")
            .Add("KH6WO")
            .Add("ZL6B")
            .Add("VK6RBP")
            .Add("JA2IGY")
            .Add("RR9O")
            .Add("VR2B")
            .Add("4S7B")
            .Add("ZS6DN")
            .Add("5Z4B")
            .Add("4X6TU")
            .Add("OH2B")
            .Add("CS3B")
            .Add("LU4AA")
            .Add("OA4B")
            .Add("YV4B")
        End With
        With beaconLoc
            .Add("U Nations")
            .Add("Canada")
            .Add("USA")
            .Add("Hawaii")
            .Add("N Zealand")
            .Add("Australia")
            .Add("Japan")
            .Add("Russia")
            .Add("Hong Kong")
            .Add("Sri Lanka")
            .Add("S Africa")
            .Add("Kenya")
            .Add("Israel")
            .Add("Finland")
            .Add("Madeira")
            .Add("Argentina")
            .Add("Peru")
            .Add("Venezuela")
        End With
        ' beaconFreq is a separate list of 5 frequencies, not matched index for index to the
        ' beacon calls.
        With beaconFreq
            .Add("  14.100.000")
            .Add("  18.110.000")
            .Add("  21.150.000")
            .Add("  24.930.000")
            .Add("  28.200.000")
        End With
        With btnBarFreq
            ' The five btnBar lists are parallel, with 12 entries each, one index per bar
            ' button. Entries 0 to 5 are AM and 6 to 11 are CW.
            .Add("   2.500.000") 'fm sim
            .Add("   5.000.000")
            .Add("  10.000.000")
            .Add("  15.000.000")
            .Add("  20.000.000")
            .Add("  25.000.000") 'fm sum
            .Add("   1.801.000") 'cw sim
            .Add("   3.501.000")
            .Add("   7.001.000")
            .Add("  14.001.000")
            .Add("  21.001.000")
            .Add("  28.001.000") 'cw sum
        End With
        With btnBarMode
            .Add("AM")    'fm sim
            .Add("AM")
            .Add("AM")
            .Add("AM")
            .Add("AM")
            .Add("AM")    'fm sum
            .Add("CW")    'cw sim
            .Add("CW")
            .Add("CW")
            .Add("CW")
            .Add("CW")
            .Add("CW")    'cw sum
        End With
        With btnBarTone
            .Add(" ")     'fm sim
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")    'fm sum
            .Add(" ")    'cw sim
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")    'cw sum
        End With
        With btnBarToneType
            ' btnBarToneType holds the integer 0 where the sibling lists hold a single-space
            ' string.
            .Add(0)    'fm sim
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)  'fm sum
            .Add(0)    'cw sim
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)
            .Add(0)  'cw sum
        End With
        With btnBarTxOffset
            .Add(" ")    'fm sim
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")   'fm sum
            .Add(" ")    'cw sim
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")
            .Add(" ")   'cw sum
        End With

        'Init Hide-show buttons button
        With btnBtnBar
            .BackColor = Color.LightBlue
            .ForeColor = Color.Black
            .Visible = False
        End With

        ' Init Key pad stuff
        regKey = " "
        ' regKey is set to a single space. Trim turns that into "", so every key check below
        ' treats it as no key entered. inDemoCntr starts at 0.
        inDemoCntr = 0

        'Init keypad WPM to 18
        cboKeyWPM.Text = "18"

        'Init Winkeyer buttons
        btnKeyPause.BackColor = Color.LightGreen
        btnKeyClear.BackColor = Color.LightGreen
        btnKeyTune.BackColor = Color.LightGreen
        btnKey2Log.BackColor = Color.SpringGreen

        'Init log return function
        txtLogEditReturn.Text = ""

        'Init Winkeyer combo boxes
        cboKeyMode.SelectedIndex = 1
        ' SelectedIndex values 1, 2 and 4 must exist in their combo lists.
        cboKeyOutput.SelectedIndex = 2
        cboKeySideTone.SelectedIndex = 4
        ' The Farnsworth speed copies the WPM text, so it must run after cboKeyWPM is set to
        ' "18".
        cboKeyFarnsSpd.Text = cboKeyWPM.Text

        chkKeySwap.Checked = False
        chkKeyAutoSpace.Checked = False
        chkKeyCTSpacing.Checked = False

        Dim light As Color = Color.LightGoldenrodYellow

        btnKeyRpt.BackColor = light
        btnKeyBk2U.BackColor = light
        btnKeyBrag.BackColor = light

        btnKeyCQ1.BackColor = light
        btnKeyCQ2.BackColor = light
        btnKeyCT1.BackColor = light
        btnKeyCT2.BackColor = light

        btnKeyM1.BackColor = light
        btnKeyM2.BackColor = light
        btnKeyM3.BackColor = light
        btnKeyM4.BackColor = light
        btnKeyM5.BackColor = light
        btnKeyM6.BackColor = light

        btnKeyName.BackColor = light
        btnKeyQTH.BackColor = light
        btnKeyRST.BackColor = light
        btnKeyStrt.BackColor = light
        btnKeyCall.BackColor = light
        btnKeyMe.BackColor = light

        btnKeySTX.BackColor = light

        'Try to open and read previous run's ini file
        OpenIniFile()

        ' All the defaults above are set before OpenIniFile, so any value it assigns replaces
        ' them.
        SayTxt("WELCOME")

        'If not using link mode, default to use SerialNet licensed library
        If boComMode = False Then
            ' These menu checks are set only when boComMode is still False after the ini load.
            SetMnuComCheck(SerialPort.ComPort)
            SetMnuBaudCheck(SerialPort.BaudRate)
        End If

        Dim boLicValid As Boolean = True
        Dim stResult As String

        ' Loop around until have a valid call, key and key for user to use
        If Not (UCase(Me.txtCall.Text) = "DEMO" Or Trim(regKey) = "") Then GoTo CHECK_KEY

' The call prompt is skipped, and control jumps to CHECK_KEY, only when the call is not "DEMO" in
' any case and the trimmed regKey is non-empty. Otherwise control starts here.
FIRST_RUN:
        inpPanel.Enabled = True
        ' InputBox returns "" on Cancel or on empty input, and that leads to RUN_DEMO.
        stResult = InputBox("Enter your Call Sign:", "Call")
        ' Resetting regKey here means a new call always leads to a fresh key prompt at
        ' CHECK_KEY.
        regKey = " "

        If stResult <> "" Then
            Me.txtCall.Text = UCase(stResult)
        Else : GoTo RUN_DEMO
        End If

CHECK_KEY:
        If Trim(regKey) = "" Then
            inpPanel.Enabled = True
            ' An empty or cancelled entry leaves regKey as " ", which skips the check below
            ' and falls into RUN_DEMO.
            stResult = InputBox("Enter your Registration Key", "Registration")
            inpPanel.Enabled = False

            ' Input of spaces only has Length > 0 but trims to "", so it also ends up in demo
            ' mode.
            If stResult.Length > 0 Then regKey = Trim(stResult)
        End If

        'Go read saved reg info based off call entered
        If Trim(regKey) <> "" Then
            ' boLicValid starts True. After ChkLicense, a True value shows the invalid-key
            ' message and returns to FIRST_RUN, while False goes on to START_UP.
            ChkLicense(boLicValid)

            If boLicValid Then
                MsgBox("Invalid registration key for " & _
                       Me.txtCall.Text & ControlChars.Cr & _
                       ControlChars.Cr & _
                       "Please re-enter your call and registation key, or press [Cancel] when asked for a registration key to run Demo mode.", MsgBoxStyle.OKOnly, "Invalid Key")
                ' This loop repeats until a key passes ChkLicense or the user cancels a prompt
                ' into demo mode.
                GoTo FIRST_RUN
            End If

            GoTo START_UP
        End If

        'Go run Demo
RUN_DEMO:

        ' Each pass through demo mode adds one to inDemoCntr.
        inDemoCntr += 1
        Dim stDemoInfo As String

        ' The counter counts down from 6. A counter of 1 shows "5 demo session(s) left", 5
        ' shows 1 left, and 6 or more shows none left.
        If inDemoCntr < 6 Then
            stDemoInfo = "You have " & CStr(6 - inDemoCntr) & " demo session(s) left."
        Else : stDemoInfo = "You have no more demo sessions available."
        End If

        inpPanel.Enabled = False
        MsgBox("CTR-Remote is a commercial product." & ControlChars.Cr & _
                 stDemoInfo & ControlChars.Cr & _
               "Please visit www.jalnovan.example " & ControlChars.Cr & _
               "to obtain a registration key." & ControlChars.Cr & _
               ControlChars.Cr & _
               "Unregistered versions are limited to 5 demo sessions with 3 log and list entries and DX spots and 5 minutes of connection time." & ControlChars.Cr & _
               ControlChars.Cr & _
               "Thank you for trying CTR-Remote," & ControlChars.Cr & _
               "de N0CALL", MsgBoxStyle.OKOnly, "Registration Required")
        ' regKey goes back to a single space, which counts as no key on the next check.
        regKey = " "

        ' SaveIniFile is called only on the demo path, after the counter is raised.
        SaveIniFile()

START_UP:

        ' Both the registered and the demo paths reach these steps.
        SetBandRange()

        ' Hide status info, list, log, dx and scan until we get a rig connection
        SetCtrlState(False)

        'Store Vfo mode array
        SetVFOModeArray()

        ' Disable inputs panel
        inpPanel.Enabled = False

        ' The online checkboxes are set up only while inDemoCntr is below 6. This test reads
        ' the counter alone, on either path, so at 6 or more both controls keep their designer
        ' state.
        If inDemoCntr < 6 Then
            With chkOnLine
                .BackColor = Panel1.BackColor
                .Visible = True
                .BringToFront()
            End With

            With chkKeyOnLine
                .BackColor = Panel1.BackColor
                .Left = 187
                .Top = 249
                .SendToBack()
                .Visible = False
            End With
        End If

    End Sub

#End Region

End Class
