Imports System.io
Imports Microsoft.WindowsCe.Forms


Partial Public Class CTR
    Inherits System.Windows.Forms.Form


    Private Sub InitializeComponentPart5()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(CTR))
        Me.pnlKeyPad.Controls.Add(Me.btn9)
        Me.pnlKeyPad.Controls.Add(Me.btn8)
        Me.pnlKeyPad.Controls.Add(Me.btnEsc)
        Me.pnlKeyPad.Controls.Add(Me.btn1)
        Me.pnlKeyPad.Controls.Add(Me.btn4)
        Me.pnlKeyPad.Controls.Add(Me.btn7)
        Me.pnlKeyPad.Controls.Add(Me.btnOK)
        Me.pnlKeyPad.Controls.Add(Me.btnMinus)
        Me.pnlKeyPad.Controls.Add(Me.btnPlus)
        Me.pnlKeyPad.Controls.Add(Me.txtFreqInput)
        Me.pnlKeyPad.Location = New System.Drawing.Point(7, 271)
        Me.pnlKeyPad.Size = New System.Drawing.Size(190, 181)
        Me.pnlKeyPad.Visible = False
        Me.lblKeyPad.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblKeyPad.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKeyPad.Size = New System.Drawing.Size(190, 20)
        Me.lblKeyPad.Text = "Keypad Label"
        Me.lblKeyPad.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.txtKeyPadReturnType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtKeyPadReturnType.Location = New System.Drawing.Point(124, 0)
        Me.txtKeyPadReturnType.Size = New System.Drawing.Size(60, 21)
        Me.txtKeyPadReturnType.Text = "return type"
        Me.txtKeyPadReturnType.Visible = False
        Me.btnDot.Location = New System.Drawing.Point(92, 150)
        Me.btnDot.Size = New System.Drawing.Size(46, 30)
        Me.btnDot.Text = "."
        Me.btn0.Location = New System.Drawing.Point(46, 150)
        Me.btn0.Size = New System.Drawing.Size(46, 30)
        Me.btn0.Text = "0"
        Me.btn3.Location = New System.Drawing.Point(92, 120)
        Me.btn3.Size = New System.Drawing.Size(46, 30)
        Me.btn3.Text = "3"
        Me.btn2.Location = New System.Drawing.Point(46, 120)
        Me.btn2.Size = New System.Drawing.Size(46, 30)
        Me.btn2.Text = "2"
        Me.btnClr.Location = New System.Drawing.Point(138, 90)
        Me.btnClr.Size = New System.Drawing.Size(52, 30)
        Me.btnClr.Text = "Clr"
        Me.btn6.Location = New System.Drawing.Point(92, 90)
        Me.btn6.Size = New System.Drawing.Size(46, 30)
        Me.btn6.Text = "6"
        Me.btn5.Location = New System.Drawing.Point(46, 90)
        Me.btn5.Size = New System.Drawing.Size(46, 30)
        Me.btn5.Text = "5"
        Me.btnBack.Location = New System.Drawing.Point(138, 60)
        Me.btnBack.Size = New System.Drawing.Size(52, 30)
        Me.btnBack.Text = "<-"
        Me.btn9.Location = New System.Drawing.Point(92, 60)
        Me.btn9.Size = New System.Drawing.Size(46, 30)
        Me.btn9.Text = "9"
        Me.btn8.Location = New System.Drawing.Point(46, 60)
        Me.btn8.Size = New System.Drawing.Size(46, 30)
        Me.btn8.Text = "8"
        Me.btnEsc.Location = New System.Drawing.Point(0, 150)
        Me.btnEsc.Size = New System.Drawing.Size(46, 30)
        Me.btnEsc.Text = "Esc"
        Me.btn1.Location = New System.Drawing.Point(0, 120)
        Me.btn1.Size = New System.Drawing.Size(46, 30)
        Me.btn1.Text = "1"
        Me.btn4.Location = New System.Drawing.Point(0, 90)
        Me.btn4.Size = New System.Drawing.Size(46, 30)
        Me.btn4.Text = "4"
        Me.btn7.Location = New System.Drawing.Point(0, 60)
        Me.btn7.Size = New System.Drawing.Size(46, 30)
        Me.btn7.Text = "7"
        Me.btnOK.Location = New System.Drawing.Point(138, 140)
        Me.btnOK.Size = New System.Drawing.Size(52, 40)
        Me.btnOK.Text = "OK"
        Me.btnMinus.Location = New System.Drawing.Point(164, 120)
        Me.btnMinus.Size = New System.Drawing.Size(26, 20)
        Me.btnMinus.Text = "-"
        Me.btnPlus.Location = New System.Drawing.Point(138, 120)
        Me.btnPlus.Size = New System.Drawing.Size(26, 20)
        Me.btnPlus.Text = "+"
        Me.txtFreqInput.BackColor = System.Drawing.Color.LemonChiffon
        Me.txtFreqInput.Font = New System.Drawing.Font("Tahoma", 20.25!, System.Drawing.FontStyle.Regular)
        Me.txtFreqInput.ForeColor = System.Drawing.Color.Red
        Me.txtFreqInput.Location = New System.Drawing.Point(0, 20)
        Me.txtFreqInput.MaxLength = 0
        Me.txtFreqInput.Size = New System.Drawing.Size(190, 40)
        Me.txtFreqInput.Text = "0000.000.000"
        Me.txtFreqInput.WordWrap = False
        Me.grdMem.HeaderText = "Mem"
        Me.grdMem.NullText = "(null)"
        Me.grdMem.Width = 3
        Me.grdRxFreq.HeaderText = "Rx"
        Me.grdRxFreq.NullText = "(null)"
        Me.grdRxFreq.Width = 11
        Me.grdRxMode.HeaderText = "Mode"
        Me.grdRxMode.NullText = "(null)"
        Me.grdRxMode.Width = 4
        Me.grdShift.HeaderText = "TxShift"
        Me.grdShift.NullText = "(null)"
        Me.grdShift.Width = 4
        Me.grdTxShift.HeaderText = "TxSft"
        Me.grdTxShift.NullText = "(null)"
        Me.grdTxShift.Width = 4
        Me.grdTxMode.HeaderText = "Mode"
        Me.grdTxMode.NullText = "(null)"
        Me.grdTxMode.Width = 4
        Me.grdCTCSS.HeaderText = "Tone"
        Me.grdCTCSS.NullText = "(null)"
        Me.grdCTCSS.Width = 5
        Me.grdCode.HeaderText = "Code"
        Me.grdCode.NullText = "(null)"
        Me.grdCode.Width = 4
        Me.grdDisplay.HeaderText = "Display"
        Me.grdDisplay.NullText = "(null)"
        Me.grdDisplay.Width = 8
        Me.grdCol1.HeaderText = "Sel"
        Me.grdCol1.NullText = "(null)"
        Me.grdCol1.Width = 20
        Me.grdCol2.HeaderText = "Name"
        Me.grdCol2.NullText = "(null)"
        Me.grdCol2.Width = 100
        Me.grdCol3.HeaderText = "Rx Freq"
        Me.grdCol3.NullText = "(null)"
        Me.grdCol3.Width = 100
        Me.grdCol4.HeaderText = "Mode"
        Me.grdCol4.NullText = "(null)"
        Me.grdCol4.Width = 30
        Me.saveFileDialog.FileName = "doc1"
        Me.chkOnLine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkOnLine.Location = New System.Drawing.Point(235, 250)
        Me.chkOnLine.Size = New System.Drawing.Size(57, 16)
        Me.chkOnLine.Text = "On-line "
        Me.chkOnLine.Visible = False
        Me.tmrSocDX.Interval = 1000
        Me.tmrDelay.Interval = 1000
        Me.tmrSocRadio.Interval = 50
        Me.pnlBluetooth.BackColor = System.Drawing.Color.MediumBlue
        Me.pnlBluetooth.Controls.Add(Me.Label53)
        Me.pnlBluetooth.Controls.Add(Me.cboBTType)
        Me.pnlBluetooth.Controls.Add(Me.Label48)
        Me.pnlBluetooth.Controls.Add(Me.cboBluePower)
        Me.pnlBluetooth.Controls.Add(Me.Label40)
        Me.pnlBluetooth.Controls.Add(Me.cboBlueTxPwr)
        Me.pnlBluetooth.Controls.Add(Me.Label39)
        Me.pnlBluetooth.Controls.Add(Me.cboBlueBaud)
        Me.pnlBluetooth.Controls.Add(Me.txtBlueName)
        Me.pnlBluetooth.Controls.Add(Me.btnBluetoothExit)
        Me.pnlBluetooth.Controls.Add(Me.btnBlueSave)
        Me.pnlBluetooth.Controls.Add(Me.Label37)
        Me.pnlBluetooth.Controls.Add(Me.Label38)
        Me.pnlBluetooth.Location = New System.Drawing.Point(212, 292)
        Me.pnlBluetooth.Size = New System.Drawing.Size(188, 174)
        Me.pnlBluetooth.Visible = False
        Me.Label53.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label53.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label53.Location = New System.Drawing.Point(0, 27)
        Me.Label53.Size = New System.Drawing.Size(56, 16)
        Me.Label53.Text = "BT Type"
        Me.Label53.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.cboBTType.Items.Add("Generic BT Device")
        Me.cboBTType.Items.Add("BlueRadios")
        Me.cboBTType.Items.Add("Roving Networks")
        Me.cboBTType.Location = New System.Drawing.Point(56, 24)
        Me.cboBTType.Size = New System.Drawing.Size(124, 22)
        Me.Label48.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label48.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label48.Location = New System.Drawing.Point(8, 111)
        Me.Label48.Size = New System.Drawing.Size(48, 16)
        Me.Label48.Text = "Pwr Src"
        Me.Label48.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.cboBluePower.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboBluePower.Items.Add("No change")
        Me.cboBluePower.Items.Add("Normal  (50 mA idle)")
        Me.cboBluePower.Items.Add("Battery (2 mA idle)")
        Me.cboBluePower.Location = New System.Drawing.Point(56, 109)
        Me.cboBluePower.Size = New System.Drawing.Size(124, 21)
        Me.Label40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label40.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label40.Location = New System.Drawing.Point(8, 90)
        Me.Label40.Size = New System.Drawing.Size(48, 16)
        Me.Label40.Text = "Tx Pwr"
        Me.Label40.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.cboBlueTxPwr.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboBlueTxPwr.Items.Add("No change")
        Me.cboBlueTxPwr.Items.Add("+15 dBm")
        Me.cboBlueTxPwr.Items.Add("+12 dBm")
        Me.cboBlueTxPwr.Items.Add("+4 dBm")
        Me.cboBlueTxPwr.Items.Add("0 dBm")
        Me.cboBlueTxPwr.Location = New System.Drawing.Point(56, 88)
        Me.cboBlueTxPwr.Size = New System.Drawing.Size(124, 21)
        Me.Label39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label39.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label39.Location = New System.Drawing.Point(8, 69)
        Me.Label39.Size = New System.Drawing.Size(48, 16)
        Me.Label39.Text = "Baud"
        Me.Label39.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.cboBlueBaud.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboBlueBaud.Items.Add("No Change")
        Me.cboBlueBaud.Items.Add("38400")
        Me.cboBlueBaud.Items.Add("19200")
        Me.cboBlueBaud.Items.Add("9600")
        Me.cboBlueBaud.Items.Add("4800")
        Me.cboBlueBaud.Items.Add("2400")
        Me.cboBlueBaud.Items.Add("1200")
        Me.cboBlueBaud.Location = New System.Drawing.Point(56, 67)
        Me.cboBlueBaud.Size = New System.Drawing.Size(124, 21)
        Me.txtBlueName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtBlueName.Location = New System.Drawing.Point(56, 46)
        Me.txtBlueName.MaxLength = 16
        Me.txtBlueName.Size = New System.Drawing.Size(124, 21)
        Me.txtBlueName.Text = ""
        Me.btnBluetoothExit.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnBluetoothExit.Location = New System.Drawing.Point(144, 144)
        Me.btnBluetoothExit.Size = New System.Drawing.Size(36, 19)
        Me.btnBluetoothExit.Text = "Exit"
        Me.btnBlueSave.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnBlueSave.Location = New System.Drawing.Point(56, 144)
        Me.btnBlueSave.Size = New System.Drawing.Size(84, 19)
        Me.btnBlueSave.Text = "Save to Flash"
        Me.Label37.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.Label37.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label37.Location = New System.Drawing.Point(33, 5)
        Me.Label37.Size = New System.Drawing.Size(123, 15)
        Me.Label37.Text = "Bluetooth Options"
        Me.Label38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold)
        Me.Label38.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.Label38.Location = New System.Drawing.Point(8, 48)
        Me.Label38.Size = New System.Drawing.Size(48, 16)
        Me.Label38.Text = "Name"
        Me.Label38.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.pnlBlueProgress.BackColor = System.Drawing.Color.MediumBlue
        Me.pnlBlueProgress.Controls.Add(Me.lblBlueProgress)
        Me.pnlBlueProgress.Location = New System.Drawing.Point(407, 279)
        Me.pnlBlueProgress.Size = New System.Drawing.Size(190, 40)
        Me.pnlBlueProgress.Visible = False
        Me.lblBlueProgress.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblBlueProgress.ForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.lblBlueProgress.Location = New System.Drawing.Point(5, 9)
        Me.lblBlueProgress.Size = New System.Drawing.Size(179, 20)
        Me.lblBlueProgress.Text = "Programming flash...please wait"
        Me.lblBlueProgress.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me.chkKeyOnLine.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.chkKeyOnLine.Location = New System.Drawing.Point(246, 264)
        Me.chkKeyOnLine.Size = New System.Drawing.Size(50, 16)
        Me.chkKeyOnLine.Text = "Keyer"
        Me.chkKeyOnLine.Visible = False
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource"), System.Drawing.Image))
        Me.ImageList1.Images.Add(CType(resources.GetObject("resource1"), System.Drawing.Image))
        Me.ImageList1.ImageSize = New System.Drawing.Size(240, 90)
        Me.picKeyPress.Image = CType(resources.GetObject("picKeyPress.Image"), System.Drawing.Image)
        Me.picKeyPress.Location = New System.Drawing.Point(310, 260)
        Me.picKeyPress.Size = New System.Drawing.Size(21, 17)
        Me.picKeyPress.Visible = False
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource2"), System.Drawing.Image))
        Me.ImageList2.Images.Add(CType(resources.GetObject("resource3"), System.Drawing.Image))
        Me.ImageList2.ImageSize = New System.Drawing.Size(221, 34)
        Me.tmrHouseKeeping.Enabled = True
        Me.tmrHouseKeeping.Interval = 1000
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.Sizable
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(797, 513)
        Me.ControlBox = False
        Me.Controls.Add(Me.picKeyPress)
        Me.Controls.Add(Me.chkKeyOnLine)
        Me.Controls.Add(Me.pnlBlueProgress)
        Me.Controls.Add(Me.pnlBluetooth)
        Me.Controls.Add(Me.chkOnLine)
        Me.Controls.Add(Me.pnlKeyPad)
        Me.Controls.Add(Me.tabCtrl)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Menu = Me.mainMnu1
        Me.MinimizeBox = False
        Me.Text = "CTR"
    End Sub

End Class
