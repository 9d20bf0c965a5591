Imports System.IO
Imports System.Net.Sockets
Imports System.Xml.Serialization
Imports System.Runtime.InteropServices
Imports SerialNET
Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    Private Sub InitializeComponentPart4()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CTR))
        '
        'pnlDXFilter
        '
        Me.pnlDXFilter.BackColor = System.Drawing.Color.LightBlue
        Me.pnlDXFilter.Controls.Add(Me.btnDXClearAll)
        Me.pnlDXFilter.Controls.Add(Me.btnDXSelectAll)
        Me.pnlDXFilter.Controls.Add(Me.btnDXFilterOk)
        Me.pnlDXFilter.Controls.Add(Me.chkDX440)
        Me.pnlDXFilter.Controls.Add(Me.chkDX220)
        Me.pnlDXFilter.Controls.Add(Me.chkDX2)
        Me.pnlDXFilter.Controls.Add(Me.chkDX6)
        Me.pnlDXFilter.Controls.Add(Me.chkDX10)
        Me.pnlDXFilter.Controls.Add(Me.chkDX12)
        Me.pnlDXFilter.Controls.Add(Me.chkDX15)
        Me.pnlDXFilter.Controls.Add(Me.chkDX17)
        Me.pnlDXFilter.Controls.Add(Me.chkDX20)
        Me.pnlDXFilter.Controls.Add(Me.chkDX30)
        Me.pnlDXFilter.Controls.Add(Me.chkDX40)
        Me.pnlDXFilter.Controls.Add(Me.chkDX60)
        Me.pnlDXFilter.Controls.Add(Me.chkDX80)
        Me.pnlDXFilter.Controls.Add(Me.Label49)
        Me.pnlDXFilter.Controls.Add(Me.chkDX160)
        Me.pnlDXFilter.Location = New System.Drawing.Point(357, 70)
        Me.pnlDXFilter.Size = New System.Drawing.Size(239, 101)
        Me.pnlDXFilter.Visible = False
        '
        'btnDXClearAll
        '
        Me.btnDXClearAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnDXClearAll.Location = New System.Drawing.Point(168, 40)
        Me.btnDXClearAll.Size = New System.Drawing.Size(63, 19)
        Me.btnDXClearAll.Text = "Clear All"
        '
        'btnDXSelectAll
        '
        Me.btnDXSelectAll.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnDXSelectAll.Location = New System.Drawing.Point(168, 16)
        Me.btnDXSelectAll.Size = New System.Drawing.Size(63, 19)
        Me.btnDXSelectAll.Text = "Select All"
        '
        'btnDXFilterOk
        '
        Me.btnDXFilterOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnDXFilterOk.Location = New System.Drawing.Point(189, 72)
        Me.btnDXFilterOk.Size = New System.Drawing.Size(42, 19)
        Me.btnDXFilterOk.Text = "OK"
        '
        'chkDX440
        '
        Me.chkDX440.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX440.Location = New System.Drawing.Point(117, 67)
        Me.chkDX440.Size = New System.Drawing.Size(48, 17)
        Me.chkDX440.Text = "440"
        '
        'chkDX220
        '
        Me.chkDX220.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX220.Location = New System.Drawing.Point(117, 50)
        Me.chkDX220.Size = New System.Drawing.Size(48, 17)
        Me.chkDX220.Text = "220"
        '
        'chkDX2
        '
        Me.chkDX2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX2.Location = New System.Drawing.Point(117, 33)
        Me.chkDX2.Size = New System.Drawing.Size(48, 17)
        Me.chkDX2.Text = "2m"
        '
        'chkDX6
        '
        Me.chkDX6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX6.Location = New System.Drawing.Point(117, 16)
        Me.chkDX6.Size = New System.Drawing.Size(48, 17)
        Me.chkDX6.Text = "6m"
        '
        'chkDX10
        '
        Me.chkDX10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX10.Location = New System.Drawing.Point(64, 84)
        Me.chkDX10.Size = New System.Drawing.Size(48, 17)
        Me.chkDX10.Text = "10m"
        '
        'chkDX12
        '
        Me.chkDX12.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX12.Location = New System.Drawing.Point(64, 67)
        Me.chkDX12.Size = New System.Drawing.Size(48, 17)
        Me.chkDX12.Text = "12m"
        '
        'chkDX15
        '
        Me.chkDX15.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX15.Location = New System.Drawing.Point(64, 50)
        Me.chkDX15.Size = New System.Drawing.Size(48, 17)
        Me.chkDX15.Text = "15m"
        '
        'chkDX17
        '
        Me.chkDX17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX17.Location = New System.Drawing.Point(64, 33)
        Me.chkDX17.Size = New System.Drawing.Size(48, 17)
        Me.chkDX17.Text = "17m"
        '
        'chkDX20
        '
        Me.chkDX20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX20.Location = New System.Drawing.Point(64, 16)
        Me.chkDX20.Size = New System.Drawing.Size(48, 17)
        Me.chkDX20.Text = "20m"
        '
        'chkDX30
        '
        Me.chkDX30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX30.Location = New System.Drawing.Point(8, 84)
        Me.chkDX30.Size = New System.Drawing.Size(48, 17)
        Me.chkDX30.Text = "30m"
        '
        'chkDX40
        '
        Me.chkDX40.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX40.Location = New System.Drawing.Point(8, 67)
        Me.chkDX40.Size = New System.Drawing.Size(48, 17)
        Me.chkDX40.Text = "40m"
        '
        'chkDX60
        '
        Me.chkDX60.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX60.Location = New System.Drawing.Point(8, 50)
        Me.chkDX60.Size = New System.Drawing.Size(48, 17)
        Me.chkDX60.Text = "60m"
        '
        'chkDX80
        '
        Me.chkDX80.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX80.Location = New System.Drawing.Point(8, 33)
        Me.chkDX80.Size = New System.Drawing.Size(48, 17)
        Me.chkDX80.Text = "80m"
        '
        'Label49
        '
        Me.Label49.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label49.Location = New System.Drawing.Point(7, 5)
        Me.Label49.Size = New System.Drawing.Size(213, 14)
        Me.Label49.Text = "Select the bands to capture"
        '
        'chkDX160
        '
        Me.chkDX160.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDX160.Location = New System.Drawing.Point(8, 16)
        Me.chkDX160.Size = New System.Drawing.Size(48, 17)
        Me.chkDX160.Text = "160m"
        '
        'pnlCallLookUp
        '
        Me.pnlCallLookUp.BackColor = System.Drawing.Color.LightGreen
        Me.pnlCallLookUp.Controls.Add(Me.btnCallLookupExit)
        Me.pnlCallLookUp.Controls.Add(Me.lblCallName)
        Me.pnlCallLookUp.Location = New System.Drawing.Point(351, -1)
        Me.pnlCallLookUp.Size = New System.Drawing.Size(240, 71)
        '
        'btnCallLookupExit
        '
        Me.btnCallLookupExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnCallLookupExit.Location = New System.Drawing.Point(226, 0)
        Me.btnCallLookupExit.Size = New System.Drawing.Size(14, 14)
        Me.btnCallLookupExit.Text = "X"
        '
        'lblCallName
        '
        Me.lblCallName.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Regular)
        Me.lblCallName.Size = New System.Drawing.Size(240, 73)
        Me.lblCallName.Text = "CALLSIGN LOOKUP - click a spot to look it up.   You can use FILE...Callsign Look" & _
            "up to find a specific callsign.  [Lookups provided by QRZ.com]"
        '
        'btnDXClstrClr
        '
        Me.btnDXClstrClr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnDXClstrClr.Location = New System.Drawing.Point(198, 49)
        Me.btnDXClstrClr.Size = New System.Drawing.Size(39, 20)
        Me.btnDXClstrClr.Text = "Clr"
        '
        'chkDXClstrScan4DX
        '
        Me.chkDXClstrScan4DX.Enabled = False
        Me.chkDXClstrScan4DX.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkDXClstrScan4DX.Location = New System.Drawing.Point(28, 49)
        Me.chkDXClstrScan4DX.Size = New System.Drawing.Size(82, 20)
        Me.chkDXClstrScan4DX.Text = "Track DX"
        '
        'btnDXClstrConn
        '
        Me.btnDXClstrConn.Enabled = False
        Me.btnDXClstrConn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnDXClstrConn.Location = New System.Drawing.Point(181, 5)
        Me.btnDXClstrConn.Size = New System.Drawing.Size(56, 20)
        Me.btnDXClstrConn.Text = "Connect"
        '
        'btnDXClstrTx
        '
        Me.btnDXClstrTx.Enabled = False
        Me.btnDXClstrTx.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnDXClstrTx.Location = New System.Drawing.Point(198, 27)
        Me.btnDXClstrTx.Size = New System.Drawing.Size(39, 20)
        Me.btnDXClstrTx.Text = "Send"
        '
        'txtCall
        '
        Me.txtCall.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtCall.Location = New System.Drawing.Point(28, 27)
        Me.txtCall.Size = New System.Drawing.Size(58, 21)
        Me.txtCall.Text = ""
        '
        'cboDXClstrAdrs
        '
        Me.cboDXClstrAdrs.ContextMenu = Me.mnuDXClstrAdrs
        Me.cboDXClstrAdrs.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboDXClstrAdrs.Items.Add("cluster1.example ")
        Me.cboDXClstrAdrs.Items.Add("cluster2.example")
        Me.cboDXClstrAdrs.Items.Add("cluster3.example")
        Me.cboDXClstrAdrs.Items.Add("dxc.dx.or.kr")
        Me.cboDXClstrAdrs.Items.Add("cluster4.example:7300")
        Me.cboDXClstrAdrs.Items.Add("eadx.net ")
        Me.cboDXClstrAdrs.Items.Add("cluster5.example")
        Me.cboDXClstrAdrs.Items.Add("cluster6.example")
        Me.cboDXClstrAdrs.Items.Add("cluster7.example")
        Me.cboDXClstrAdrs.Location = New System.Drawing.Point(28, 5)
        Me.cboDXClstrAdrs.Size = New System.Drawing.Size(154, 21)
        '
        'mnuDXClstrAdrs
        '
        Me.mnuDXClstrAdrs.MenuItems.Add(Me.mnuDXClstrAddAdrs)
        Me.mnuDXClstrAdrs.MenuItems.Add(Me.mnuDXClstrEditAdrs)
        Me.mnuDXClstrAdrs.MenuItems.Add(Me.mnuDXClstrDelAdrs)
        '
        'mnuDXClstrAddAdrs
        '
        Me.mnuDXClstrAddAdrs.Text = "Add new address"
        '
        'mnuDXClstrEditAdrs
        '
        Me.mnuDXClstrEditAdrs.Text = "Edit this address"
        '
        'mnuDXClstrDelAdrs
        '
        Me.mnuDXClstrDelAdrs.Text = "Delete this address"
        '
        'Label2
        '
        Me.Label2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label2.Location = New System.Drawing.Point(0, 30)
        Me.Label2.Size = New System.Drawing.Size(29, 19)
        Me.Label2.Text = "Call"
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label5
        '
        Me.Label5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label5.Location = New System.Drawing.Point(-4, 8)
        Me.Label5.Size = New System.Drawing.Size(33, 19)
        Me.Label5.Text = "Adrs"
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lstLog
        '
        Me.lstLog.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lstLog.Location = New System.Drawing.Point(1, 72)
        Me.lstLog.Size = New System.Drawing.Size(236, 170)
        '
        'Label6
        '
        Me.Label6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label6.Location = New System.Drawing.Point(85, 30)
        Me.Label6.Size = New System.Drawing.Size(23, 19)
        Me.Label6.Text = "Tx"
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtDXClstrTxData
        '
        Me.txtDXClstrTxData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtDXClstrTxData.Location = New System.Drawing.Point(108, 27)
        Me.txtDXClstrTxData.MaxLength = 256
        Me.txtDXClstrTxData.Multiline = True
        Me.txtDXClstrTxData.Size = New System.Drawing.Size(74, 21)
        Me.txtDXClstrTxData.Text = ""
        Me.txtDXClstrTxData.WordWrap = False
        '
        'cboDXClstrTxData
        '
        Me.cboDXClstrTxData.ContextMenu = Me.mnuTxData
        Me.cboDXClstrTxData.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboDXClstrTxData.Items.Add("YES")
        Me.cboDXClstrTxData.Items.Add("NO")
        Me.cboDXClstrTxData.Items.Add("DX")
        Me.cboDXClstrTxData.Items.Add("SET/")
        Me.cboDXClstrTxData.Items.Add("SHOW/")
        Me.cboDXClstrTxData.Items.Add("FILTERS")
        Me.cboDXClstrTxData.Items.Add("HELP")
        Me.cboDXClstrTxData.Items.Add("BYE")
        Me.cboDXClstrTxData.Items.Add("QUIT")
        Me.cboDXClstrTxData.Items.Add("ANNOUNCE")
        Me.cboDXClstrTxData.Items.Add("WX")
        Me.cboDXClstrTxData.Location = New System.Drawing.Point(108, 27)
        Me.cboDXClstrTxData.Size = New System.Drawing.Size(91, 21)
        '
        'mnuTxData
        '
        Me.mnuTxData.MenuItems.Add(Me.mnuDXClstrEditTxData)
        Me.mnuTxData.MenuItems.Add(Me.mnuDXClstrAddTxData)
        Me.mnuTxData.MenuItems.Add(Me.mnuDXClstrDelTxData)
        '
        'mnuDXClstrEditTxData
        '
        Me.mnuDXClstrEditTxData.Text = "Edit this item"
        '
        'mnuDXClstrAddTxData
        '
        Me.mnuDXClstrAddTxData.Text = "Add new item"
        '
        'mnuDXClstrDelTxData
        '
        Me.mnuDXClstrDelTxData.Text = "Delete this item"
        '
        'btnDXLookupCall
        '
        Me.btnDXLookupCall.Enabled = False
        Me.btnDXLookupCall.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnDXLookupCall.Location = New System.Drawing.Point(6, 49)
        Me.btnDXLookupCall.Size = New System.Drawing.Size(14, 20)
        Me.btnDXLookupCall.Text = "?"
        '
        'tabKey
        '
        Me.tabKey.Controls.Add(Me.chkKeyEdit)
        Me.tabKey.Controls.Add(Me.btnKeyRpt)
        Me.tabKey.Controls.Add(Me.btnKey2Log)
        Me.tabKey.Controls.Add(Me.lblKeyBusy)
        Me.tabKey.Controls.Add(Me.pnlKeyOptions)
        Me.tabKey.Controls.Add(Me.txtKeyBuffer)
        Me.tabKey.Controls.Add(Me.btnKeyClear)
        Me.tabKey.Controls.Add(Me.txtKeyTx)
        Me.tabKey.Controls.Add(Me.btnKeyPause)
        Me.tabKey.Controls.Add(Me.btnKeyTune)
        Me.tabKey.Controls.Add(Me.cboKeyWPM)
        Me.tabKey.Controls.Add(Me.Label41)
        Me.tabKey.Controls.Add(Me.btnKeyM6)
        Me.tabKey.Controls.Add(Me.btnKeyM5)
        Me.tabKey.Controls.Add(Me.btnKeyM3)
        Me.tabKey.Controls.Add(Me.btnKeyM2)
        Me.tabKey.Controls.Add(Me.btnKeyCT1)
        Me.tabKey.Controls.Add(Me.btnKeyCT2)
        Me.tabKey.Controls.Add(Me.btnKeyBrag)
        Me.tabKey.Controls.Add(Me.btnKeyStrt)
        Me.tabKey.Controls.Add(Me.btnKeySTX)
        Me.tabKey.Controls.Add(Me.btnKeyCQ1)
        Me.tabKey.Controls.Add(Me.btnKeyCQ2)
        Me.tabKey.Controls.Add(Me.btnKeyBk2U)
        Me.tabKey.Controls.Add(Me.btnKeyName)
        Me.tabKey.Controls.Add(Me.btnKeyQTH)
        Me.tabKey.Controls.Add(Me.btnKeyRST)
        Me.tabKey.Controls.Add(Me.btnKeyCall)
        Me.tabKey.Controls.Add(Me.btnKeyMe)
        Me.tabKey.Controls.Add(Me.btnKeyM1)
        Me.tabKey.Controls.Add(Me.btnKeyM4)
        Me.tabKey.Controls.Add(Me.picVibroplex)
        Me.tabKey.Controls.Add(Me.picKeyboard)
        Me.tabKey.Controls.Add(Me.lblKeyPdl)
        Me.tabKey.Location = New System.Drawing.Point(4, 4)
        Me.tabKey.Size = New System.Drawing.Size(789, 242)
        Me.tabKey.Text = "Key"
        '
        'chkKeyEdit
        '
        Me.chkKeyEdit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkKeyEdit.Location = New System.Drawing.Point(43, 31)
        Me.chkKeyEdit.Size = New System.Drawing.Size(41, 16)
        Me.chkKeyEdit.Text = "Edit"
        '
        'btnKeyRpt
        '
        Me.btnKeyRpt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyRpt.Location = New System.Drawing.Point(2, 28)
        Me.btnKeyRpt.Size = New System.Drawing.Size(37, 21)
        Me.btnKeyRpt.Text = "Rpt"
        '
        'btnKey2Log
        '
        Me.btnKey2Log.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKey2Log.Location = New System.Drawing.Point(2, 2)
        Me.btnKey2Log.Size = New System.Drawing.Size(47, 21)
        Me.btnKey2Log.Text = "Log"
        '
        'lblKeyBusy
        '
        Me.lblKeyBusy.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblKeyBusy.Location = New System.Drawing.Point(50, 7)
        Me.lblKeyBusy.Size = New System.Drawing.Size(34, 13)
        Me.lblKeyBusy.Text = "Busy"
        Me.lblKeyBusy.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblKeyBusy.Visible = False
        '
        'pnlKeyOptions
        '
        Me.pnlKeyOptions.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.pnlKeyOptions.Controls.Add(Me.Label47)
        Me.pnlKeyOptions.Controls.Add(Me.chkKeyCTSpacing)
        Me.pnlKeyOptions.Controls.Add(Me.btnKeyOptionsOK)
        Me.pnlKeyOptions.Controls.Add(Me.Label46)
        Me.pnlKeyOptions.Controls.Add(Me.Label45)
        Me.pnlKeyOptions.Controls.Add(Me.cboKeyFarnsSpd)
        Me.pnlKeyOptions.Controls.Add(Me.chkKeyAutoSpace)
        Me.pnlKeyOptions.Controls.Add(Me.Label44)
        Me.pnlKeyOptions.Controls.Add(Me.cboKeySideTone)
        Me.pnlKeyOptions.Controls.Add(Me.Label43)
        Me.pnlKeyOptions.Controls.Add(Me.cboKeyOutput)
        Me.pnlKeyOptions.Controls.Add(Me.chkKeySwap)
        Me.pnlKeyOptions.Controls.Add(Me.Label42)
        Me.pnlKeyOptions.Controls.Add(Me.cboKeyMode)
        Me.pnlKeyOptions.Location = New System.Drawing.Point(486, 4)
        Me.pnlKeyOptions.Size = New System.Drawing.Size(240, 132)
        '
        'Label47
        '
        Me.Label47.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label47.Location = New System.Drawing.Point(106, 97)
        Me.Label47.Size = New System.Drawing.Size(35, 16)
        Me.Label47.Text = "wpm"
        '
        'chkKeyCTSpacing
        '
        Me.chkKeyCTSpacing.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkKeyCTSpacing.Location = New System.Drawing.Point(155, 75)
        Me.chkKeyCTSpacing.Size = New System.Drawing.Size(86, 18)
        Me.chkKeyCTSpacing.Text = "CT Spacing"
        '
        'btnKeyOptionsOK
        '
        Me.btnKeyOptionsOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyOptionsOK.Location = New System.Drawing.Point(186, 105)
        Me.btnKeyOptionsOK.Size = New System.Drawing.Size(46, 21)
        Me.btnKeyOptionsOK.Text = "OK"
        '
        'Label46
        '
        Me.Label46.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label46.Location = New System.Drawing.Point(40, 9)
        Me.Label46.Size = New System.Drawing.Size(163, 17)
        Me.Label46.Text = "Winkey Settings"
        Me.Label46.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Label45
        '
        Me.Label45.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label45.Location = New System.Drawing.Point(3, 97)
        Me.Label45.Size = New System.Drawing.Size(51, 16)
        Me.Label45.Text = "FarnsSpd"
        Me.Label45.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKeyFarnsSpd
        '
        Me.cboKeyFarnsSpd.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboKeyFarnsSpd.Items.Add("50")
        Me.cboKeyFarnsSpd.Items.Add("49")
        Me.cboKeyFarnsSpd.Items.Add("48")
        Me.cboKeyFarnsSpd.Items.Add("47")
        Me.cboKeyFarnsSpd.Items.Add("46")
        Me.cboKeyFarnsSpd.Items.Add("45")
        Me.cboKeyFarnsSpd.Items.Add("44")
        Me.cboKeyFarnsSpd.Items.Add("43")
        Me.cboKeyFarnsSpd.Items.Add("42")
        Me.cboKeyFarnsSpd.Items.Add("41")
        Me.cboKeyFarnsSpd.Items.Add("40")
        Me.cboKeyFarnsSpd.Items.Add("39")
        Me.cboKeyFarnsSpd.Items.Add("38")
        Me.cboKeyFarnsSpd.Items.Add("37")
        Me.cboKeyFarnsSpd.Items.Add("36")
        Me.cboKeyFarnsSpd.Items.Add("35")
        Me.cboKeyFarnsSpd.Items.Add("34")
        Me.cboKeyFarnsSpd.Items.Add("33")
        Me.cboKeyFarnsSpd.Items.Add("32")
        Me.cboKeyFarnsSpd.Items.Add("31")
        Me.cboKeyFarnsSpd.Items.Add("30")
        Me.cboKeyFarnsSpd.Items.Add("29")
        Me.cboKeyFarnsSpd.Items.Add("28")
        Me.cboKeyFarnsSpd.Items.Add("27")
        Me.cboKeyFarnsSpd.Items.Add("26")
        Me.cboKeyFarnsSpd.Items.Add("25")
        Me.cboKeyFarnsSpd.Items.Add("24")
        Me.cboKeyFarnsSpd.Items.Add("23")
        Me.cboKeyFarnsSpd.Items.Add("22")
        Me.cboKeyFarnsSpd.Items.Add("21")
        Me.cboKeyFarnsSpd.Items.Add("20")
        Me.cboKeyFarnsSpd.Items.Add("19")
        Me.cboKeyFarnsSpd.Items.Add("18")
        Me.cboKeyFarnsSpd.Items.Add("17")
        Me.cboKeyFarnsSpd.Items.Add("16")
        Me.cboKeyFarnsSpd.Items.Add("15")
        Me.cboKeyFarnsSpd.Items.Add("14")
        Me.cboKeyFarnsSpd.Items.Add("13")
        Me.cboKeyFarnsSpd.Items.Add("12")
        Me.cboKeyFarnsSpd.Items.Add("11")
        Me.cboKeyFarnsSpd.Items.Add("10")
        Me.cboKeyFarnsSpd.Items.Add("9")
        Me.cboKeyFarnsSpd.Items.Add("8")
        Me.cboKeyFarnsSpd.Items.Add("7")
        Me.cboKeyFarnsSpd.Items.Add("6")
        Me.cboKeyFarnsSpd.Items.Add("5")
        Me.cboKeyFarnsSpd.Location = New System.Drawing.Point(56, 95)
        Me.cboKeyFarnsSpd.Size = New System.Drawing.Size(49, 21)
        '
        'chkKeyAutoSpace
        '
        Me.chkKeyAutoSpace.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkKeyAutoSpace.Location = New System.Drawing.Point(155, 54)
        Me.chkKeyAutoSpace.Size = New System.Drawing.Size(86, 18)
        Me.chkKeyAutoSpace.Text = "AutoSpace"
        '
        'Label44
        '
        Me.Label44.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label44.Location = New System.Drawing.Point(6, 76)
        Me.Label44.Size = New System.Drawing.Size(48, 16)
        Me.Label44.Text = "Sidetone"
        Me.Label44.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKeySideTone
        '
        Me.cboKeySideTone.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboKeySideTone.Items.Add("4000 Hz")
        Me.cboKeySideTone.Items.Add("2000 Hz")
        Me.cboKeySideTone.Items.Add("1333 Hz")
        Me.cboKeySideTone.Items.Add("1000 Hz")
        Me.cboKeySideTone.Items.Add("800 Hz")
        Me.cboKeySideTone.Items.Add("666 Hz")
        Me.cboKeySideTone.Items.Add("571 Hz")
        Me.cboKeySideTone.Items.Add("500 Hz")
        Me.cboKeySideTone.Items.Add("444 Hz")
        Me.cboKeySideTone.Items.Add("400 Hz")
        Me.cboKeySideTone.Location = New System.Drawing.Point(56, 74)
        Me.cboKeySideTone.Size = New System.Drawing.Size(91, 21)
        '
        'Label43
        '
        Me.Label43.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label43.Location = New System.Drawing.Point(6, 55)
        Me.Label43.Size = New System.Drawing.Size(48, 16)
        Me.Label43.Text = "Output"
        Me.Label43.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKeyOutput
        '
        Me.cboKeyOutput.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboKeyOutput.Items.Add("P3=Key, P5=PTT")
        Me.cboKeyOutput.Items.Add("P3=Key, P5=Tone")
        Me.cboKeyOutput.Items.Add("P3=Key, P5=Off")
        Me.cboKeyOutput.Items.Add("P3=Off, P5=Key")
        Me.cboKeyOutput.Location = New System.Drawing.Point(56, 53)
        Me.cboKeyOutput.Size = New System.Drawing.Size(91, 21)
        '
        'chkKeySwap
        '
        Me.chkKeySwap.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkKeySwap.Location = New System.Drawing.Point(155, 33)
        Me.chkKeySwap.Size = New System.Drawing.Size(86, 18)
        Me.chkKeySwap.Text = "Swap Paddle"
        '
        'Label42
        '
        Me.Label42.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label42.Location = New System.Drawing.Point(19, 34)
        Me.Label42.Size = New System.Drawing.Size(35, 16)
        Me.Label42.Text = "Mode"
        Me.Label42.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboKeyMode
        '
        Me.cboKeyMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboKeyMode.Items.Add("Iambic A")
        Me.cboKeyMode.Items.Add("Iambic B")
        Me.cboKeyMode.Items.Add("Ultimatic")
        Me.cboKeyMode.Items.Add("VirboBug")
        Me.cboKeyMode.Location = New System.Drawing.Point(56, 32)
        Me.cboKeyMode.Size = New System.Drawing.Size(91, 21)
        '
        'txtKeyBuffer
        '
        Me.txtKeyBuffer.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtKeyBuffer.Location = New System.Drawing.Point(2, 132)
        Me.txtKeyBuffer.Size = New System.Drawing.Size(237, 20)
        Me.txtKeyBuffer.Text = ""
        Me.txtKeyBuffer.WordWrap = False
        '
        'btnKeyClear
        '
        Me.btnKeyClear.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyClear.Location = New System.Drawing.Point(149, 2)
        Me.btnKeyClear.Size = New System.Drawing.Size(45, 21)
        Me.btnKeyClear.Text = "Clear"
        '
        'txtKeyTx
        '
        Me.txtKeyTx.Font = New System.Drawing.Font("Courier New", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtKeyTx.Location = New System.Drawing.Point(2, 112)
        Me.txtKeyTx.Size = New System.Drawing.Size(237, 20)
        Me.txtKeyTx.Text = "Winkey"
        Me.txtKeyTx.WordWrap = False
        '
        'btnKeyPause
        '
        Me.btnKeyPause.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyPause.Location = New System.Drawing.Point(104, 2)
        Me.btnKeyPause.Size = New System.Drawing.Size(47, 21)
        Me.btnKeyPause.Text = "Pause"
        '
        'btnKeyTune
        '
        Me.btnKeyTune.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyTune.Location = New System.Drawing.Point(194, 2)
        Me.btnKeyTune.Size = New System.Drawing.Size(45, 21)
        Me.btnKeyTune.Text = "Tune"
        '
        'cboKeyWPM
        '
        Me.cboKeyWPM.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboKeyWPM.Items.Add("50")
        Me.cboKeyWPM.Items.Add("49")
        Me.cboKeyWPM.Items.Add("48")
        Me.cboKeyWPM.Items.Add("47")
        Me.cboKeyWPM.Items.Add("46")
        Me.cboKeyWPM.Items.Add("45")
        Me.cboKeyWPM.Items.Add("44")
        Me.cboKeyWPM.Items.Add("43")
        Me.cboKeyWPM.Items.Add("42")
        Me.cboKeyWPM.Items.Add("41")
        Me.cboKeyWPM.Items.Add("40")
        Me.cboKeyWPM.Items.Add("39")
        Me.cboKeyWPM.Items.Add("38")
        Me.cboKeyWPM.Items.Add("37")
        Me.cboKeyWPM.Items.Add("36")
        Me.cboKeyWPM.Items.Add("35")
        Me.cboKeyWPM.Items.Add("34")
        Me.cboKeyWPM.Items.Add("33")
        Me.cboKeyWPM.Items.Add("32")
        Me.cboKeyWPM.Items.Add("31")
        Me.cboKeyWPM.Items.Add("30")
        Me.cboKeyWPM.Items.Add("29")
        Me.cboKeyWPM.Items.Add("28")
        Me.cboKeyWPM.Items.Add("27")
        Me.cboKeyWPM.Items.Add("26")
        Me.cboKeyWPM.Items.Add("25")
        Me.cboKeyWPM.Items.Add("24")
        Me.cboKeyWPM.Items.Add("23")
        Me.cboKeyWPM.Items.Add("22")
        Me.cboKeyWPM.Items.Add("21")
        Me.cboKeyWPM.Items.Add("20")
        Me.cboKeyWPM.Items.Add("19")
        Me.cboKeyWPM.Items.Add("18")
        Me.cboKeyWPM.Items.Add("17")
        Me.cboKeyWPM.Items.Add("16")
        Me.cboKeyWPM.Items.Add("15")
        Me.cboKeyWPM.Items.Add("14")
        Me.cboKeyWPM.Items.Add("13")
        Me.cboKeyWPM.Items.Add("12")
        Me.cboKeyWPM.Items.Add("11")
        Me.cboKeyWPM.Items.Add("10")
        Me.cboKeyWPM.Items.Add("9")
        Me.cboKeyWPM.Items.Add("8")
        Me.cboKeyWPM.Items.Add("7")
        Me.cboKeyWPM.Items.Add("6")
        Me.cboKeyWPM.Items.Add("5")
        Me.cboKeyWPM.Location = New System.Drawing.Point(149, 26)
        Me.cboKeyWPM.Size = New System.Drawing.Size(47, 21)
        '
        'Label41
        '
        Me.Label41.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label41.Location = New System.Drawing.Point(198, 32)
        Me.Label41.Size = New System.Drawing.Size(36, 13)
        Me.Label41.Text = "wpm"
        '
        'btnKeyM6
        '
        Me.btnKeyM6.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyM6.Location = New System.Drawing.Point(39, 91)
        Me.btnKeyM6.Size = New System.Drawing.Size(37, 21)
        Me.btnKeyM6.Text = "M6"
        '
        'btnKeyM5
        '
        Me.btnKeyM5.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyM5.Location = New System.Drawing.Point(39, 70)
        Me.btnKeyM5.Size = New System.Drawing.Size(37, 21)
        Me.btnKeyM5.Text = "M5"
        '
        'btnKeyM3
        '
        Me.btnKeyM3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyM3.Location = New System.Drawing.Point(2, 91)
        Me.btnKeyM3.Size = New System.Drawing.Size(37, 21)
        Me.btnKeyM3.Text = "M3"
        '
        'btnKeyM2
        '
        Me.btnKeyM2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyM2.Location = New System.Drawing.Point(2, 70)
        Me.btnKeyM2.Size = New System.Drawing.Size(37, 21)
        Me.btnKeyM2.Text = "M2"
        '
        'btnKeyCT1
        '
        Me.btnKeyCT1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyCT1.Location = New System.Drawing.Point(152, 91)
        Me.btnKeyCT1.Size = New System.Drawing.Size(35, 21)
        Me.btnKeyCT1.Text = "CT1"
        '
        'btnKeyCT2
        '
        Me.btnKeyCT2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyCT2.Location = New System.Drawing.Point(187, 91)
        Me.btnKeyCT2.Size = New System.Drawing.Size(17, 21)
        Me.btnKeyCT2.Text = "2"
        '
        'btnKeyBrag
        '
        Me.btnKeyBrag.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyBrag.Location = New System.Drawing.Point(76, 91)
        Me.btnKeyBrag.Size = New System.Drawing.Size(38, 21)
        Me.btnKeyBrag.Text = "Brag"
        '
        'btnKeyStrt
        '
        Me.btnKeyStrt.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyStrt.Location = New System.Drawing.Point(76, 70)
        Me.btnKeyStrt.Size = New System.Drawing.Size(38, 21)
        Me.btnKeyStrt.Text = "Strt"
        '
        'btnKeySTX
        '
        Me.btnKeySTX.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeySTX.Location = New System.Drawing.Point(204, 91)
        Me.btnKeySTX.Size = New System.Drawing.Size(35, 21)
        Me.btnKeySTX.Text = "Tx#"
        '
        'btnKeyCQ1
        '
        Me.btnKeyCQ1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyCQ1.Location = New System.Drawing.Point(76, 49)
        Me.btnKeyCQ1.Size = New System.Drawing.Size(38, 21)
        Me.btnKeyCQ1.Text = "CQ1"
        '
        'btnKeyCQ2
        '
        Me.btnKeyCQ2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyCQ2.Location = New System.Drawing.Point(114, 49)
        Me.btnKeyCQ2.Size = New System.Drawing.Size(38, 21)
        Me.btnKeyCQ2.Text = "CQ2"
        '
        'btnKeyBk2U
        '
        Me.btnKeyBk2U.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyBk2U.Location = New System.Drawing.Point(114, 91)
        Me.btnKeyBk2U.Size = New System.Drawing.Size(38, 21)
        Me.btnKeyBk2U.Text = "Bk2U"
        '
        'btnKeyName
        '
        Me.btnKeyName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyName.Location = New System.Drawing.Point(193, 70)
        Me.btnKeyName.Size = New System.Drawing.Size(46, 21)
        Me.btnKeyName.Text = "Name"
        '
        'btnKeyQTH
        '
        Me.btnKeyQTH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyQTH.Location = New System.Drawing.Point(152, 70)
        Me.btnKeyQTH.Size = New System.Drawing.Size(41, 21)
        Me.btnKeyQTH.Text = "QTH"
        '
        'btnKeyRST
        '
        Me.btnKeyRST.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyRST.Location = New System.Drawing.Point(114, 70)
        Me.btnKeyRST.Size = New System.Drawing.Size(38, 21)
        Me.btnKeyRST.Text = "RST"
        '
        'btnKeyCall
        '
        Me.btnKeyCall.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyCall.Location = New System.Drawing.Point(152, 49)
        Me.btnKeyCall.Size = New System.Drawing.Size(41, 21)
        Me.btnKeyCall.Text = "Call"
        '
        'btnKeyMe
        '
        Me.btnKeyMe.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyMe.Location = New System.Drawing.Point(193, 49)
        Me.btnKeyMe.Size = New System.Drawing.Size(46, 21)
        Me.btnKeyMe.Text = "de Me"
        '
        'btnKeyM1
        '
        Me.btnKeyM1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyM1.Location = New System.Drawing.Point(2, 49)
        Me.btnKeyM1.Size = New System.Drawing.Size(37, 21)
        Me.btnKeyM1.Text = "M1"
        '
        'btnKeyM4
        '
        Me.btnKeyM4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnKeyM4.Location = New System.Drawing.Point(39, 49)
        Me.btnKeyM4.Size = New System.Drawing.Size(37, 21)
        Me.btnKeyM4.Text = "M4"
        '
        'picVibroplex
        '
        Me.picVibroplex.Image = CType(resources.GetObject("picVibroplex.Image"), System.Drawing.Image)
        Me.picVibroplex.Location = New System.Drawing.Point(311, 144)
        Me.picVibroplex.Size = New System.Drawing.Size(240, 90)
        '
        'picKeyboard
        '
        Me.picKeyboard.Image = CType(resources.GetObject("picKeyboard.Image"), System.Drawing.Image)
        Me.picKeyboard.Location = New System.Drawing.Point(1, 153)
        Me.picKeyboard.Size = New System.Drawing.Size(240, 100)
        Me.picKeyboard.Visible = False
        '
        'lblKeyPdl
        '
        Me.lblKeyPdl.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblKeyPdl.Location = New System.Drawing.Point(75, 8)
        Me.lblKeyPdl.Size = New System.Drawing.Size(34, 13)
        Me.lblKeyPdl.Text = "Pdl"
        Me.lblKeyPdl.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.lblKeyPdl.Visible = False
        '
        'pnlKeyPad
        '
        Me.pnlKeyPad.Controls.Add(Me.lblKeyPad)
        Me.pnlKeyPad.Controls.Add(Me.txtKeyPadReturnType)
        Me.pnlKeyPad.Controls.Add(Me.btnDot)
        Me.pnlKeyPad.Controls.Add(Me.btn0)
        Me.pnlKeyPad.Controls.Add(Me.btn3)
        Me.pnlKeyPad.Controls.Add(Me.btn2)
        Me.pnlKeyPad.Controls.Add(Me.btnClr)
        Me.pnlKeyPad.Controls.Add(Me.btn6)
        Me.pnlKeyPad.Controls.Add(Me.btn5)
        Me.pnlKeyPad.Controls.Add(Me.btnBack)
    End Sub
End Class
