Option Strict Off
Option Explicit On
Imports System.IO.Ports
Imports SerialNET
Imports System.Security.Cryptography
Imports System.Convert
Imports System.net.Mail
Imports System.Math
Imports System.Net.Sockets
Imports Microsoft.VisualBasic
Imports System.Windows.Forms.DataGrid
Imports Microsoft.WindowsCE.Forms


Partial Public Class CTR
    Inherits System.Windows.Forms.Form
    Private Sub InitializeComponentPart3()
        '
        'tabLogEditQTH
        '
        Me.tabLogEditQTH.Controls.Add(Me.Label20)
        Me.tabLogEditQTH.Controls.Add(Me.txtLogEditQTH)
        Me.tabLogEditQTH.Controls.Add(Me.Label12)
        Me.tabLogEditQTH.Controls.Add(Me.txtLogEditNotes)
        Me.tabLogEditQTH.Controls.Add(Me.Label7)
        Me.tabLogEditQTH.Controls.Add(Me.Label21)
        Me.tabLogEditQTH.Location = New System.Drawing.Point(4, 4)
        Me.tabLogEditQTH.Size = New System.Drawing.Size(633, 114)
        Me.tabLogEditQTH.Text = "QTH"
        '
        'txtLogEditName
        '
        Me.txtLogEditName.AcceptsReturn = True
        Me.txtLogEditName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditName.Location = New System.Drawing.Point(35, 4)
        Me.txtLogEditName.MaxLength = 0
        Me.txtLogEditName.Multiline = True
        Me.txtLogEditName.Size = New System.Drawing.Size(191, 17)
        Me.txtLogEditName.Text = ""
        Me.txtLogEditName.WordWrap = False
        '
        'Label20
        '
        Me.Label20.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label20.Location = New System.Drawing.Point(-7, 4)
        Me.Label20.Size = New System.Drawing.Size(40, 17)
        Me.Label20.Text = "Name"
        Me.Label20.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLogEditQTH
        '
        Me.txtLogEditQTH.AcceptsReturn = True
        Me.txtLogEditQTH.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditQTH.Location = New System.Drawing.Point(35, 21)
        Me.txtLogEditQTH.MaxLength = 0
        Me.txtLogEditQTH.Multiline = True
        Me.txtLogEditQTH.Size = New System.Drawing.Size(191, 33)
        Me.txtLogEditQTH.Text = ""
        '
        'Label12
        '
        Me.Label12.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label12.Location = New System.Drawing.Point(-10, 21)
        Me.Label12.Size = New System.Drawing.Size(43, 16)
        Me.Label12.Text = "QTH"
        Me.Label12.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLogEditNotes
        '
        Me.txtLogEditNotes.AcceptsReturn = True
        Me.txtLogEditNotes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditNotes.Location = New System.Drawing.Point(35, 54)
        Me.txtLogEditNotes.MaxLength = 0
        Me.txtLogEditNotes.Multiline = True
        Me.txtLogEditNotes.Size = New System.Drawing.Size(191, 33)
        Me.txtLogEditNotes.Text = ""
        '
        'Label7
        '
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label7.Location = New System.Drawing.Point(-10, 54)
        Me.Label7.Size = New System.Drawing.Size(43, 16)
        Me.Label7.Text = "Notes"
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label21
        '
        Me.Label21.Location = New System.Drawing.Point(-10, 20)
        Me.Label21.Size = New System.Drawing.Size(43, 16)
        Me.Label21.Text = "QTH:"
        Me.Label21.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'tabEditLogContest
        '
        Me.tabEditLogContest.Controls.Add(Me.Label35)
        Me.tabEditLogContest.Controls.Add(Me.Label34)
        Me.tabEditLogContest.Controls.Add(Me.Label33)
        Me.tabEditLogContest.Controls.Add(Me.Label17)
        Me.tabEditLogContest.Controls.Add(Me.Label32)
        Me.tabEditLogContest.Controls.Add(Me.Label31)
        Me.tabEditLogContest.Controls.Add(Me.Label30)
        Me.tabEditLogContest.Controls.Add(Me.txtLogEditResult4)
        Me.tabEditLogContest.Controls.Add(Me.txtLogEditResult3)
        Me.tabEditLogContest.Controls.Add(Me.txtLogEditResult2)
        Me.tabEditLogContest.Controls.Add(Me.txtLogEditResult1)
        Me.tabEditLogContest.Controls.Add(Me.Label29)
        Me.tabEditLogContest.Controls.Add(Me.txtLogEditTag4)
        Me.tabEditLogContest.Controls.Add(Me.txtLogEditTag3)
        Me.tabEditLogContest.Controls.Add(Me.txtLogEditTag2)
        Me.tabEditLogContest.Controls.Add(Me.txtLogEditCntstID)
        Me.tabEditLogContest.Controls.Add(Me.Label28)
        Me.tabEditLogContest.Controls.Add(Me.txtLogEditTag1)
        Me.tabEditLogContest.Controls.Add(Me.txtLogEditSRX)
        Me.tabEditLogContest.Controls.Add(Me.Label27)
        Me.tabEditLogContest.Controls.Add(Me.txtLogEditSTX)
        Me.tabEditLogContest.Controls.Add(Me.Label26)
        Me.tabEditLogContest.Controls.Add(Me.Label36)
        Me.tabEditLogContest.Location = New System.Drawing.Point(4, 4)
        Me.tabEditLogContest.Size = New System.Drawing.Size(633, 114)
        Me.tabEditLogContest.Text = "Contest"
        '
        'Label35
        '
        Me.Label35.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label35.Location = New System.Drawing.Point(1, 97)
        Me.Label35.Size = New System.Drawing.Size(12, 14)
        Me.Label35.Text = "4"
        Me.Label35.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label34
        '
        Me.Label34.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label34.Location = New System.Drawing.Point(1, 80)
        Me.Label34.Size = New System.Drawing.Size(12, 14)
        Me.Label34.Text = "3"
        Me.Label34.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label33
        '
        Me.Label33.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label33.Location = New System.Drawing.Point(1, 63)
        Me.Label33.Size = New System.Drawing.Size(12, 14)
        Me.Label33.Text = "2"
        Me.Label33.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label17
        '
        Me.Label17.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label17.Location = New System.Drawing.Point(1, 46)
        Me.Label17.Size = New System.Drawing.Size(12, 14)
        Me.Label17.Text = "1"
        Me.Label17.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label32
        '
        Me.Label32.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label32.Location = New System.Drawing.Point(111, 93)
        Me.Label32.Size = New System.Drawing.Size(12, 17)
        Me.Label32.Text = "="
        Me.Label32.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label31
        '
        Me.Label31.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label31.Location = New System.Drawing.Point(111, 76)
        Me.Label31.Size = New System.Drawing.Size(12, 17)
        Me.Label31.Text = "="
        Me.Label31.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label30
        '
        Me.Label30.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label30.Location = New System.Drawing.Point(111, 59)
        Me.Label30.Size = New System.Drawing.Size(12, 17)
        Me.Label30.Text = "="
        Me.Label30.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLogEditResult4
        '
        Me.txtLogEditResult4.AcceptsReturn = True
        Me.txtLogEditResult4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditResult4.Location = New System.Drawing.Point(126, 93)
        Me.txtLogEditResult4.MaxLength = 0
        Me.txtLogEditResult4.Multiline = True
        Me.txtLogEditResult4.Size = New System.Drawing.Size(96, 17)
        Me.txtLogEditResult4.Text = ""
        Me.txtLogEditResult4.WordWrap = False
        '
        'txtLogEditResult3
        '
        Me.txtLogEditResult3.AcceptsReturn = True
        Me.txtLogEditResult3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditResult3.Location = New System.Drawing.Point(126, 76)
        Me.txtLogEditResult3.MaxLength = 0
        Me.txtLogEditResult3.Multiline = True
        Me.txtLogEditResult3.Size = New System.Drawing.Size(96, 17)
        Me.txtLogEditResult3.Text = ""
        Me.txtLogEditResult3.WordWrap = False
        '
        'txtLogEditResult2
        '
        Me.txtLogEditResult2.AcceptsReturn = True
        Me.txtLogEditResult2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditResult2.Location = New System.Drawing.Point(126, 59)
        Me.txtLogEditResult2.MaxLength = 0
        Me.txtLogEditResult2.Multiline = True
        Me.txtLogEditResult2.Size = New System.Drawing.Size(96, 17)
        Me.txtLogEditResult2.Text = ""
        Me.txtLogEditResult2.WordWrap = False
        '
        'txtLogEditResult1
        '
        Me.txtLogEditResult1.AcceptsReturn = True
        Me.txtLogEditResult1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditResult1.Location = New System.Drawing.Point(126, 42)
        Me.txtLogEditResult1.MaxLength = 0
        Me.txtLogEditResult1.Multiline = True
        Me.txtLogEditResult1.Size = New System.Drawing.Size(96, 17)
        Me.txtLogEditResult1.Text = ""
        Me.txtLogEditResult1.WordWrap = False
        '
        'Label29
        '
        Me.Label29.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label29.Location = New System.Drawing.Point(111, 42)
        Me.Label29.Size = New System.Drawing.Size(12, 17)
        Me.Label29.Text = "="
        Me.Label29.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLogEditTag4
        '
        Me.txtLogEditTag4.AcceptsReturn = True
        Me.txtLogEditTag4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditTag4.Location = New System.Drawing.Point(13, 93)
        Me.txtLogEditTag4.MaxLength = 0
        Me.txtLogEditTag4.Multiline = True
        Me.txtLogEditTag4.Size = New System.Drawing.Size(96, 17)
        Me.txtLogEditTag4.Text = ""
        Me.txtLogEditTag4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtLogEditTag4.WordWrap = False
        '
        'txtLogEditTag3
        '
        Me.txtLogEditTag3.AcceptsReturn = True
        Me.txtLogEditTag3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditTag3.Location = New System.Drawing.Point(13, 76)
        Me.txtLogEditTag3.MaxLength = 0
        Me.txtLogEditTag3.Multiline = True
        Me.txtLogEditTag3.Size = New System.Drawing.Size(96, 17)
        Me.txtLogEditTag3.Text = ""
        Me.txtLogEditTag3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtLogEditTag3.WordWrap = False
        '
        'txtLogEditTag2
        '
        Me.txtLogEditTag2.AcceptsReturn = True
        Me.txtLogEditTag2.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditTag2.Location = New System.Drawing.Point(13, 59)
        Me.txtLogEditTag2.MaxLength = 0
        Me.txtLogEditTag2.Multiline = True
        Me.txtLogEditTag2.Size = New System.Drawing.Size(96, 17)
        Me.txtLogEditTag2.Text = ""
        Me.txtLogEditTag2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtLogEditTag2.WordWrap = False
        '
        'txtLogEditCntstID
        '
        Me.txtLogEditCntstID.AcceptsReturn = True
        Me.txtLogEditCntstID.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditCntstID.Location = New System.Drawing.Point(52, 4)
        Me.txtLogEditCntstID.MaxLength = 0
        Me.txtLogEditCntstID.Multiline = True
        Me.txtLogEditCntstID.Size = New System.Drawing.Size(57, 17)
        Me.txtLogEditCntstID.Text = ""
        Me.txtLogEditCntstID.WordWrap = False
        '
        'Label28
        '
        Me.Label28.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label28.Location = New System.Drawing.Point(-2, 4)
        Me.Label28.Size = New System.Drawing.Size(53, 17)
        Me.Label28.Text = "Contst ID"
        Me.Label28.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLogEditTag1
        '
        Me.txtLogEditTag1.AcceptsReturn = True
        Me.txtLogEditTag1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditTag1.Location = New System.Drawing.Point(13, 42)
        Me.txtLogEditTag1.MaxLength = 0
        Me.txtLogEditTag1.Multiline = True
        Me.txtLogEditTag1.Size = New System.Drawing.Size(96, 17)
        Me.txtLogEditTag1.Text = ""
        Me.txtLogEditTag1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        Me.txtLogEditTag1.WordWrap = False
        '
        'txtLogEditSRX
        '
        Me.txtLogEditSRX.AcceptsReturn = True
        Me.txtLogEditSRX.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditSRX.Location = New System.Drawing.Point(165, 21)
        Me.txtLogEditSRX.MaxLength = 0
        Me.txtLogEditSRX.Multiline = True
        Me.txtLogEditSRX.Size = New System.Drawing.Size(57, 17)
        Me.txtLogEditSRX.Text = ""
        Me.txtLogEditSRX.WordWrap = False
        '
        'Label27
        '
        Me.Label27.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label27.Location = New System.Drawing.Point(126, 21)
        Me.Label27.Size = New System.Drawing.Size(39, 17)
        Me.Label27.Text = "Rx SN"
        Me.Label27.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'txtLogEditSTX
        '
        Me.txtLogEditSTX.AcceptsReturn = True
        Me.txtLogEditSTX.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditSTX.Location = New System.Drawing.Point(52, 21)
        Me.txtLogEditSTX.MaxLength = 0
        Me.txtLogEditSTX.Multiline = True
        Me.txtLogEditSTX.Size = New System.Drawing.Size(57, 17)
        Me.txtLogEditSTX.Text = ""
        Me.txtLogEditSTX.WordWrap = False
        '
        'Label26
        '
        Me.Label26.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label26.Location = New System.Drawing.Point(12, 21)
        Me.Label26.Size = New System.Drawing.Size(38, 17)
        Me.Label26.Text = "Tx SN"
        Me.Label26.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label36
        '
        Me.Label36.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label36.Location = New System.Drawing.Point(122, 5)
        Me.Label36.Size = New System.Drawing.Size(99, 15)
        Me.Label36.Text = "1 to 4 = User tags"
        Me.Label36.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'btnLogEditDelete
        '
        Me.btnLogEditDelete.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnLogEditDelete.Location = New System.Drawing.Point(5, 145)
        Me.btnLogEditDelete.Size = New System.Drawing.Size(47, 20)
        Me.btnLogEditDelete.Text = "Delete"
        '
        'btnLogEditOK
        '
        Me.btnLogEditOK.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnLogEditOK.Location = New System.Drawing.Point(150, 145)
        Me.btnLogEditOK.Size = New System.Drawing.Size(36, 20)
        Me.btnLogEditOK.Text = "OK"
        '
        'btnLogEditCancel
        '
        Me.btnLogEditCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnLogEditCancel.Location = New System.Drawing.Point(189, 145)
        Me.btnLogEditCancel.Size = New System.Drawing.Size(47, 20)
        Me.btnLogEditCancel.Text = "Cancel"
        '
        'txtLogEditReturn
        '
        Me.txtLogEditReturn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtLogEditReturn.Location = New System.Drawing.Point(1, 147)
        Me.txtLogEditReturn.Size = New System.Drawing.Size(60, 21)
        Me.txtLogEditReturn.Text = "defines how this window returns"
        Me.txtLogEditReturn.Visible = False
        '
        'lblLogModified
        '
        Me.lblLogModified.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblLogModified.ForeColor = System.Drawing.Color.Red
        Me.lblLogModified.Location = New System.Drawing.Point(189, 2)
        Me.lblLogModified.Size = New System.Drawing.Size(53, 15)
        Me.lblLogModified.Text = "Modified"
        Me.lblLogModified.Visible = False
        '
        'lblLogName
        '
        Me.lblLogName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblLogName.Location = New System.Drawing.Point(2, 2)
        Me.lblLogName.Size = New System.Drawing.Size(231, 15)
        Me.lblLogName.Text = "QSO Log"
        '
        'grdLog
        '
        Me.grdLog.Location = New System.Drawing.Point(0, 19)
        Me.grdLog.Size = New System.Drawing.Size(242, 222)
        '
        'tabList
        '
        Me.tabList.Controls.Add(Me.pnlEditList)
        Me.tabList.Controls.Add(Me.lblListModified)
        Me.tabList.Controls.Add(Me.grdList)
        Me.tabList.Controls.Add(Me.lblListName)
        Me.tabList.Location = New System.Drawing.Point(4, 4)
        Me.tabList.Size = New System.Drawing.Size(789, 242)
        Me.tabList.Text = "List"
        '
        'pnlEditList
        '
        Me.pnlEditList.BackColor = System.Drawing.Color.DeepSkyBlue
        Me.pnlEditList.Controls.Add(Me.chkListPriority)
        Me.pnlEditList.Controls.Add(Me.btnEditSend2Radio)
        Me.pnlEditList.Controls.Add(Me.txtEditReturn)
        Me.pnlEditList.Controls.Add(Me.btnListEditOk)
        Me.pnlEditList.Controls.Add(Me.cboEditListHeader)
        Me.pnlEditList.Controls.Add(Me.cboListRxMode)
        Me.pnlEditList.Controls.Add(Me.txtListRxFreq)
        Me.pnlEditList.Controls.Add(Me.btnListEditApply)
        Me.pnlEditList.Controls.Add(Me.btnListEditCancel)
        Me.pnlEditList.Controls.Add(Me.txtListOffset)
        Me.pnlEditList.Controls.Add(Me.cboListFilter)
        Me.pnlEditList.Controls.Add(Me.cboListToneType)
        Me.pnlEditList.Controls.Add(Me.cboListTone)
        Me.pnlEditList.Controls.Add(Me.txtListNotes)
        Me.pnlEditList.Controls.Add(Me.txtListName)
        Me.pnlEditList.Controls.Add(Me.Label10)
        Me.pnlEditList.Controls.Add(Me.lblListFilter)
        Me.pnlEditList.Controls.Add(Me.lblListTnCode)
        Me.pnlEditList.Controls.Add(Me.lblListTnType)
        Me.pnlEditList.Controls.Add(Me.lblListOffset)
        Me.pnlEditList.Controls.Add(Me.Label3)
        Me.pnlEditList.Controls.Add(Me.lblListEdit)
        Me.pnlEditList.Controls.Add(Me.Label1)
        Me.pnlEditList.Controls.Add(Me.cboListDCS)
        Me.pnlEditList.Controls.Add(Me.Label4)
        Me.pnlEditList.Location = New System.Drawing.Point(296, 2)
        Me.pnlEditList.Size = New System.Drawing.Size(242, 243)
        '
        'chkListPriority
        '
        Me.chkListPriority.Location = New System.Drawing.Point(139, 120)
        Me.chkListPriority.Size = New System.Drawing.Size(64, 16)
        Me.chkListPriority.Text = "Priority"
        '
        'btnEditSend2Radio
        '
        Me.btnEditSend2Radio.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnEditSend2Radio.Location = New System.Drawing.Point(8, 140)
        Me.btnEditSend2Radio.Size = New System.Drawing.Size(56, 20)
        Me.btnEditSend2Radio.Text = "->Radio"
        Me.btnEditSend2Radio.Visible = False
        '
        'txtEditReturn
        '
        Me.txtEditReturn.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtEditReturn.Location = New System.Drawing.Point(0, 144)
        Me.txtEditReturn.Size = New System.Drawing.Size(60, 21)
        Me.txtEditReturn.Text = "return type"
        Me.txtEditReturn.Visible = False
        '
        'btnListEditOk
        '
        Me.btnListEditOk.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnListEditOk.Location = New System.Drawing.Point(139, 140)
        Me.btnListEditOk.Size = New System.Drawing.Size(49, 20)
        Me.btnListEditOk.Text = "OK"
        '
        'cboEditListHeader
        '
        Me.cboEditListHeader.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboEditListHeader.Location = New System.Drawing.Point(51, 3)
        Me.cboEditListHeader.Size = New System.Drawing.Size(185, 21)
        '
        'cboListRxMode
        '
        Me.cboListRxMode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboListRxMode.Items.Add("LSB")
        Me.cboListRxMode.Items.Add("USB")
        Me.cboListRxMode.Items.Add("CW")
        Me.cboListRxMode.Items.Add("CWr")
        Me.cboListRxMode.Items.Add("AM")
        Me.cboListRxMode.Items.Add("FM")
        Me.cboListRxMode.Items.Add("FSK")
        Me.cboListRxMode.Items.Add("FSKn")
        Me.cboListRxMode.Items.Add("Dig")
        Me.cboListRxMode.Items.Add("Pkt")
        Me.cboListRxMode.Location = New System.Drawing.Point(177, 38)
        Me.cboListRxMode.Size = New System.Drawing.Size(59, 21)
        '
        'txtListRxFreq
        '
        Me.txtListRxFreq.AcceptsReturn = True
        Me.txtListRxFreq.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtListRxFreq.Location = New System.Drawing.Point(51, 41)
        Me.txtListRxFreq.MaxLength = 12
        Me.txtListRxFreq.Multiline = True
        Me.txtListRxFreq.Size = New System.Drawing.Size(85, 17)
        Me.txtListRxFreq.Text = ""
        '
        'btnListEditApply
        '
        Me.btnListEditApply.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnListEditApply.Location = New System.Drawing.Point(91, 140)
        Me.btnListEditApply.Size = New System.Drawing.Size(49, 20)
        Me.btnListEditApply.Text = "Apply"
        '
        'btnListEditCancel
        '
        Me.btnListEditCancel.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnListEditCancel.Location = New System.Drawing.Point(187, 140)
        Me.btnListEditCancel.Size = New System.Drawing.Size(49, 20)
        Me.btnListEditCancel.Text = "Cancel"
        '
        'txtListOffset
        '
        Me.txtListOffset.AcceptsReturn = True
        Me.txtListOffset.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtListOffset.Location = New System.Drawing.Point(51, 58)
        Me.txtListOffset.MaxLength = 11
        Me.txtListOffset.Multiline = True
        Me.txtListOffset.Size = New System.Drawing.Size(85, 17)
        Me.txtListOffset.Text = ""
        Me.txtListOffset.Visible = False
        '
        'cboListFilter
        '
        Me.cboListFilter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboListFilter.Items.Add("2.8 kHz")
        Me.cboListFilter.Items.Add("6 kHz")
        Me.cboListFilter.Items.Add("15 kHz")
        Me.cboListFilter.Items.Add("50 kHz")
        Me.cboListFilter.Items.Add("230 kHz")
        Me.cboListFilter.Location = New System.Drawing.Point(56, 206)
        Me.cboListFilter.Size = New System.Drawing.Size(85, 21)
        Me.cboListFilter.Visible = False
        '
        'cboListToneType
        '
        Me.cboListToneType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboListToneType.Items.Add("No Tone")
        Me.cboListToneType.Items.Add("T-Encode")
        Me.cboListToneType.Items.Add("T-Enc/Dec")
        Me.cboListToneType.Items.Add("DCS")
        Me.cboListToneType.Location = New System.Drawing.Point(51, 75)
        Me.cboListToneType.Size = New System.Drawing.Size(85, 21)
        '
        'cboListTone
        '
        Me.cboListTone.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboListTone.Items.Add("67.0")
        Me.cboListTone.Items.Add("69.3")
        Me.cboListTone.Items.Add("71.9")
        Me.cboListTone.Items.Add("74.4")
        Me.cboListTone.Items.Add("77.0")
        Me.cboListTone.Items.Add("79.7")
        Me.cboListTone.Items.Add("82.5")
        Me.cboListTone.Items.Add("85.4")
        Me.cboListTone.Items.Add("88.5")
        Me.cboListTone.Items.Add("91.5")
        Me.cboListTone.Items.Add("94.8")
        Me.cboListTone.Items.Add("97.4")
        Me.cboListTone.Items.Add("100.0")
        Me.cboListTone.Items.Add("103.5")
        Me.cboListTone.Items.Add("107.2")
        Me.cboListTone.Items.Add("110.9")
        Me.cboListTone.Items.Add("114.8")
        Me.cboListTone.Items.Add("118.8")
        Me.cboListTone.Items.Add("123.0")
        Me.cboListTone.Items.Add("127.3")
        Me.cboListTone.Items.Add("131.8")
        Me.cboListTone.Items.Add("136.5")
        Me.cboListTone.Items.Add("141.3")
        Me.cboListTone.Items.Add("146.2")
        Me.cboListTone.Items.Add("151.4")
        Me.cboListTone.Items.Add("156.7")
        Me.cboListTone.Items.Add("159.8")
        Me.cboListTone.Items.Add("162.2")
        Me.cboListTone.Items.Add("165.5")
        Me.cboListTone.Items.Add("167.9")
        Me.cboListTone.Items.Add("171.3")
        Me.cboListTone.Items.Add("173.8")
        Me.cboListTone.Items.Add("177.3")
        Me.cboListTone.Items.Add("179.9")
        Me.cboListTone.Items.Add("183.5")
        Me.cboListTone.Items.Add("186.2")
        Me.cboListTone.Items.Add("189.9")
        Me.cboListTone.Items.Add("192.8")
        Me.cboListTone.Items.Add("196.6")
        Me.cboListTone.Items.Add("199.5")
        Me.cboListTone.Items.Add("203.5")
        Me.cboListTone.Items.Add("206.5")
        Me.cboListTone.Items.Add("210.7")
        Me.cboListTone.Items.Add("218.1")
        Me.cboListTone.Items.Add("225.7")
        Me.cboListTone.Items.Add("229.1")
        Me.cboListTone.Items.Add("233.6")
        Me.cboListTone.Items.Add("241.8")
        Me.cboListTone.Items.Add("250.3")
        Me.cboListTone.Items.Add("254.1")
        Me.cboListTone.Location = New System.Drawing.Point(177, 75)
        Me.cboListTone.Size = New System.Drawing.Size(59, 21)
        Me.cboListTone.Visible = False
        '
        'txtListNotes
        '
        Me.txtListNotes.AcceptsReturn = True
        Me.txtListNotes.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtListNotes.Location = New System.Drawing.Point(51, 96)
        Me.txtListNotes.MaxLength = 255
        Me.txtListNotes.Multiline = True
        Me.txtListNotes.Size = New System.Drawing.Size(185, 17)
        Me.txtListNotes.Text = ""
        '
        'txtListName
        '
        Me.txtListName.AcceptsReturn = True
        Me.txtListName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.txtListName.Location = New System.Drawing.Point(51, 24)
        Me.txtListName.MaxLength = 20
        Me.txtListName.Multiline = True
        Me.txtListName.Size = New System.Drawing.Size(85, 17)
        Me.txtListName.Text = ""
        '
        'Label10
        '
        Me.Label10.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label10.Location = New System.Drawing.Point(6, 96)
        Me.Label10.Size = New System.Drawing.Size(43, 16)
        Me.Label10.Text = "Notes"
        Me.Label10.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblListFilter
        '
        Me.lblListFilter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblListFilter.Location = New System.Drawing.Point(8, 208)
        Me.lblListFilter.Size = New System.Drawing.Size(48, 17)
        Me.lblListFilter.Text = "Filter"
        Me.lblListFilter.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblListFilter.Visible = False
        '
        'lblListTnCode
        '
        Me.lblListTnCode.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblListTnCode.Location = New System.Drawing.Point(134, 77)
        Me.lblListTnCode.Size = New System.Drawing.Size(43, 17)
        Me.lblListTnCode.Text = "Tone"
        Me.lblListTnCode.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblListTnCode.Visible = False
        '
        'lblListTnType
        '
        Me.lblListTnType.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblListTnType.Location = New System.Drawing.Point(-2, 77)
        Me.lblListTnType.Size = New System.Drawing.Size(51, 17)
        Me.lblListTnType.Text = "TnType"
        Me.lblListTnType.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblListOffset
        '
        Me.lblListOffset.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblListOffset.Location = New System.Drawing.Point(1, 58)
        Me.lblListOffset.Size = New System.Drawing.Size(48, 17)
        Me.lblListOffset.Text = "TxOffset"
        Me.lblListOffset.TextAlign = System.Drawing.ContentAlignment.TopRight
        Me.lblListOffset.Visible = False
        '
        'Label3
        '
        Me.Label3.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label3.Location = New System.Drawing.Point(6, 40)
        Me.Label3.Size = New System.Drawing.Size(43, 17)
        Me.Label3.Text = "RxFreq"
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblListEdit
        '
        Me.lblListEdit.Font = New System.Drawing.Font("Tahoma", 9.0!, System.Drawing.FontStyle.Bold)
        Me.lblListEdit.Location = New System.Drawing.Point(3, 5)
        Me.lblListEdit.Size = New System.Drawing.Size(46, 17)
        Me.lblListEdit.Text = "EDIT"
        Me.lblListEdit.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'Label1
        '
        Me.Label1.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label1.Location = New System.Drawing.Point(6, 22)
        Me.Label1.Size = New System.Drawing.Size(43, 17)
        Me.Label1.Text = "Name"
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'cboListDCS
        '
        Me.cboListDCS.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.cboListDCS.Items.Add("023")
        Me.cboListDCS.Items.Add("025")
        Me.cboListDCS.Items.Add("026")
        Me.cboListDCS.Items.Add("031")
        Me.cboListDCS.Items.Add("032")
        Me.cboListDCS.Items.Add("036")
        Me.cboListDCS.Items.Add("043")
        Me.cboListDCS.Items.Add("047")
        Me.cboListDCS.Items.Add("051")
        Me.cboListDCS.Items.Add("053")
        Me.cboListDCS.Items.Add("054")
        Me.cboListDCS.Items.Add("065")
        Me.cboListDCS.Items.Add("071")
        Me.cboListDCS.Items.Add("072")
        Me.cboListDCS.Items.Add("073")
        Me.cboListDCS.Items.Add("074")
        Me.cboListDCS.Items.Add("114")
        Me.cboListDCS.Items.Add("115")
        Me.cboListDCS.Items.Add("116")
        Me.cboListDCS.Items.Add("122")
        Me.cboListDCS.Items.Add("125")
        Me.cboListDCS.Items.Add("131")
        Me.cboListDCS.Items.Add("132")
        Me.cboListDCS.Items.Add("134")
        Me.cboListDCS.Items.Add("143")
        Me.cboListDCS.Items.Add("145")
        Me.cboListDCS.Items.Add("152")
        Me.cboListDCS.Items.Add("155")
        Me.cboListDCS.Items.Add("156")
        Me.cboListDCS.Items.Add("162")
        Me.cboListDCS.Items.Add("165")
        Me.cboListDCS.Items.Add("172")
        Me.cboListDCS.Items.Add("174")
        Me.cboListDCS.Items.Add("205")
        Me.cboListDCS.Items.Add("212")
        Me.cboListDCS.Items.Add("223")
        Me.cboListDCS.Items.Add("225")
        Me.cboListDCS.Items.Add("226")
        Me.cboListDCS.Items.Add("243")
        Me.cboListDCS.Items.Add("244")
        Me.cboListDCS.Items.Add("245")
        Me.cboListDCS.Items.Add("246")
        Me.cboListDCS.Items.Add("251")
        Me.cboListDCS.Items.Add("252")
        Me.cboListDCS.Items.Add("255")
        Me.cboListDCS.Items.Add("261")
        Me.cboListDCS.Items.Add("263")
        Me.cboListDCS.Items.Add("265")
        Me.cboListDCS.Items.Add("266")
        Me.cboListDCS.Items.Add("271")
        Me.cboListDCS.Items.Add("274")
        Me.cboListDCS.Items.Add("306")
        Me.cboListDCS.Items.Add("311")
        Me.cboListDCS.Items.Add("315")
        Me.cboListDCS.Items.Add("325")
        Me.cboListDCS.Items.Add("331")
        Me.cboListDCS.Items.Add("332")
        Me.cboListDCS.Items.Add("343")
        Me.cboListDCS.Items.Add("346")
        Me.cboListDCS.Items.Add("351")
        Me.cboListDCS.Items.Add("356")
        Me.cboListDCS.Items.Add("364")
        Me.cboListDCS.Items.Add("365")
        Me.cboListDCS.Items.Add("371")
        Me.cboListDCS.Items.Add("411")
        Me.cboListDCS.Items.Add("412")
        Me.cboListDCS.Items.Add("413")
        Me.cboListDCS.Items.Add("423")
        Me.cboListDCS.Items.Add("431")
        Me.cboListDCS.Items.Add("432")
        Me.cboListDCS.Items.Add("445")
        Me.cboListDCS.Items.Add("446")
        Me.cboListDCS.Items.Add("452")
        Me.cboListDCS.Items.Add("454")
        Me.cboListDCS.Items.Add("455")
        Me.cboListDCS.Items.Add("462")
        Me.cboListDCS.Items.Add("464")
        Me.cboListDCS.Items.Add("465")
        Me.cboListDCS.Items.Add("466")
        Me.cboListDCS.Items.Add("503")
        Me.cboListDCS.Items.Add("506")
        Me.cboListDCS.Items.Add("516")
        Me.cboListDCS.Items.Add("523")
        Me.cboListDCS.Items.Add("526")
        Me.cboListDCS.Items.Add("532")
        Me.cboListDCS.Items.Add("546")
        Me.cboListDCS.Items.Add("565")
        Me.cboListDCS.Items.Add("606")
        Me.cboListDCS.Items.Add("612")
        Me.cboListDCS.Items.Add("624")
        Me.cboListDCS.Items.Add("627")
        Me.cboListDCS.Items.Add("631")
        Me.cboListDCS.Items.Add("632")
        Me.cboListDCS.Items.Add("654")
        Me.cboListDCS.Items.Add("662")
        Me.cboListDCS.Items.Add("664")
        Me.cboListDCS.Items.Add("703")
        Me.cboListDCS.Items.Add("712")
        Me.cboListDCS.Items.Add("723")
        Me.cboListDCS.Items.Add("731")
        Me.cboListDCS.Items.Add("732")
        Me.cboListDCS.Items.Add("734")
        Me.cboListDCS.Items.Add("743")
        Me.cboListDCS.Items.Add("754")
        Me.cboListDCS.Location = New System.Drawing.Point(177, 75)
        Me.cboListDCS.Size = New System.Drawing.Size(59, 21)
        Me.cboListDCS.Visible = False
        '
        'Label4
        '
        Me.Label4.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.Label4.Location = New System.Drawing.Point(139, 40)
        Me.Label4.Size = New System.Drawing.Size(38, 17)
        Me.Label4.Text = "Mode"
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblListModified
        '
        Me.lblListModified.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Bold)
        Me.lblListModified.ForeColor = System.Drawing.Color.Red
        Me.lblListModified.Location = New System.Drawing.Point(190, 3)
        Me.lblListModified.Size = New System.Drawing.Size(53, 15)
        Me.lblListModified.Text = "Modified"
        Me.lblListModified.Visible = False
        '
        'grdList
        '
        Me.grdList.BackColor = System.Drawing.Color.Linen
        Me.grdList.Location = New System.Drawing.Point(0, 19)
        Me.grdList.Size = New System.Drawing.Size(242, 222)
        '
        'lblListName
        '
        Me.lblListName.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.lblListName.Location = New System.Drawing.Point(3, 3)
        Me.lblListName.Size = New System.Drawing.Size(231, 15)
        Me.lblListName.Text = "Frequency List"
        '
        'tabDX
        '
        Me.tabDX.Controls.Add(Me.btnDXFilter)
        Me.tabDX.Controls.Add(Me.pnlDXFilter)
        Me.tabDX.Controls.Add(Me.pnlCallLookUp)
        Me.tabDX.Controls.Add(Me.btnDXClstrClr)
        Me.tabDX.Controls.Add(Me.chkDXClstrScan4DX)
        Me.tabDX.Controls.Add(Me.btnDXClstrConn)
        Me.tabDX.Controls.Add(Me.btnDXClstrTx)
        Me.tabDX.Controls.Add(Me.txtCall)
        Me.tabDX.Controls.Add(Me.cboDXClstrAdrs)
        Me.tabDX.Controls.Add(Me.Label2)
        Me.tabDX.Controls.Add(Me.Label5)
        Me.tabDX.Controls.Add(Me.lstLog)
        Me.tabDX.Controls.Add(Me.Label6)
        Me.tabDX.Controls.Add(Me.txtDXClstrTxData)
        Me.tabDX.Controls.Add(Me.cboDXClstrTxData)
        Me.tabDX.Controls.Add(Me.btnDXLookupCall)
        Me.tabDX.Location = New System.Drawing.Point(4, 4)
        Me.tabDX.Size = New System.Drawing.Size(789, 242)
        Me.tabDX.Text = "DX"
        '
        'btnDXFilter
        '
        Me.btnDXFilter.Font = New System.Drawing.Font("Tahoma", 8.25!, System.Drawing.FontStyle.Regular)
        Me.btnDXFilter.Location = New System.Drawing.Point(108, 49)
        Me.btnDXFilter.Size = New System.Drawing.Size(41, 20)
        Me.btnDXFilter.Text = "Filter"
    End Sub

End Class
