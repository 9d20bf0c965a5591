Imports System.Runtime.InteropServices
Imports System.Net.Sockets

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Windows Form Designer generated code "

    Private messageWindow As myMessageWindow

    ''' <summary>
    ''' vfoBandA and vfoBandB are Integers with no initializer, so both read 0 when the form is
    ''' constructed. Nothing in the field itself separates a stored 0 from "never assigned", so any
    ''' code that needs that distinction must keep it in separate state.
    ''' </summary>
    Private vfoBandA As Integer
    Private vfoBandB As Integer
    ''' <summary>
    ''' oldBand starts as Nothing. In Visual Basic a comparison such as oldBand = "" or oldBand
    ''' &lt;&gt; "40" treats Nothing like the empty string. Calling a String member on it, such as
    ''' oldBand.Length or oldBand.Trim(), throws NullReferenceException while it is still Nothing.
    ''' </summary>
    Private oldBand As String
    ''' <summary>
    ''' socDX and socRadio are Private, so only members of CTR can reach them, across all of its
    ''' Partial declarations. Each is Nothing until a Socket is constructed and assigned. A Socket
    ''' owns an operating-system handle, so overwriting one of these references without first
    ''' calling Close on the old object leaves that handle open until the garbage collector
    ''' finalizes it.
    ''' </summary>
    Private socDX As Socket
    Private socRadio As Socket

    ''' <summary>
    ''' Public fields like regKey can be read and overwritten by any code that holds a CTR instance.
    ''' No property wrapper validates what is stored, so every such field is shared state whose
    ''' rules must be kept by each caller rather than by the form.
    ''' </summary>
    Public regKey As String
    ''' <summary>
    ''' Every name in a comma-separated Visual Basic declaration takes the single type written after
    ''' As. boTimeout and boDelayTimeout are therefore both Boolean, and both start False.
    ''' </summary>
    Public boTimeout, boDelayTimeout As Boolean
    Public stRxType As String
    ''' <summary>
    ''' inExpectedRx, inScanning and the other Integer fields below start at 0 because they have no
    ''' initializer.
    ''' </summary>
    Public inExpectedRx As Integer
    Public inScanning As Integer
    Public stRadioModel As String
    ''' <summary>
    ''' The Integer counters here can hold at most 2,147,483,647. Visual Basic checks integer
    ''' arithmetic for overflow by default, so adding 1 to a counter that already holds
    ''' 2,147,483,647 raises OverflowException instead of wrapping to -2,147,483,648.
    ''' </summary>
    Public inTimeOutCntr As Integer
    Public inPTTTimeoutCntr As Integer

    ''' <summary>
    ''' All five names on this line are Integer because the As clause covers the whole list. None
    ''' has an initializer, so inDemoCntr, inScanSpeed, inScanType, inScanPause and inSMtrThreshold
    ''' all read 0 until assigned.
    ''' </summary>
    Public inDemoCntr, inScanSpeed, inScanType, inScanPause, inSMtrThreshold As Integer
    Public stEndTrigger As String
    Public inPollSpeed As Integer
    Public stScanNote As String
    ''' <summary>
    ''' inIcomAdrs is a Byte, so it holds only 0 through 255. Converting a larger Integer into it,
    ''' for example CByte(300), raises OverflowException. It does not wrap around to 44 (300 minus
    ''' 256).
    ''' </summary>
    Public inIcomAdrs As Byte
    ''' <summary>
    ''' stHostAdrs and stHostPort are both kept as text. To use stHostPort as a port, the text must
    ''' be converted to a number. Integer.Parse("") or Integer.Parse("abc") throws FormatException.
    ''' System.Net.IPEndPoint rejects a port outside 0 to 65535 with ArgumentOutOfRangeException, so
    ''' a stored "70000" parses but cannot form an endpoint.
    ''' </summary>
    Public stHostAdrs As String
    Public stHostPort As String
    ''' <summary>
    ''' boComMode is a Public Boolean that starts False.
    ''' </summary>
    Public boComMode As Boolean

    ''' <summary>
    ''' stListFileName is the only String in this group with an initializer, so it starts as an
    ''' empty string rather than Nothing. Right after construction, stListFileName.Length returns 0,
    ''' but stLogFileName.Length or stDXLogFileName.Length would throw NullReferenceException.
    ''' Equality tests written as = "" behave the same on all three.
    ''' </summary>
    Public stListFileName As String = ""
    Public stLogFileName As String
    Public stDXLogFileName As String
    ''' <summary>
    ''' inHistoryTimer and inUnsquelched are Public Integers that start at 0.
    ''' </summary>
    Public inHistoryTimer As Integer
    Public inUnsquelched As Integer

    ''' <summary>
    ''' stRootPath, stDefaultName, stDefaultNote and stLastLogPower are all String, because the As
    ''' clause applies to every name on the line. All four start as Nothing.
    ''' </summary>
    Public stRootPath, stDefaultName, stDefaultNote, stLastLogPower As String
    ''' <summary>
    ''' newRow is a Public DataRow reference that starts as Nothing. Under ADO.NET rules, a row
    ''' belongs to the DataTable whose NewRow created it. Adding that row to a different table's
    ''' Rows collection, or adding it twice, throws an exception, so whoever fills this field also
    ''' fixes which table it can go into.
    ''' </summary>
    Public newRow As DataRow
    ''' <summary>
    ''' A Long is 64-bit, so lgScopeCenterFreq can hold values past the Integer limit of
    ''' 2,147,483,647. For example, 2,400,000,000 fits here, but assigning it to an Integer field
    ''' would raise OverflowException.
    ''' </summary>
    Public lgScopeCenterFreq As Long
    Public inScrnHeight As Integer
    ''' <summary>
    ''' insTimeout is a Private Long that starts at 0 and is reachable only from CTR's own members.
    ''' </summary>
    Private insTimeout As Long
    ''' <summary>
    ''' Every flag on this line and the next is a Private Boolean that starts False. Windows Forms
    ''' control events and System.Windows.Forms.Timer ticks all arrive on the form's single UI
    ''' thread. Reads and writes of these flags from those handlers therefore never run at the same
    ''' moment. A handler can still be entered again before it resets a flag if it synchronously
    ''' triggers another event on the same thread.
    ''' </summary>
    Private boTxOffsetBusy, boUnlocked, boOpenListBusy, boSaveIniBusy, bolScan4DXBusy, boEditLogBusy As Boolean
    ''' <summary>
    ''' The seven names here, boOnLineBusy through boHouseKeepingBusy, are all Boolean and all start
    ''' False, following the same single-As rule as the line above.
    ''' </summary>
    Private boOnLineBusy, boSetScanModeBusy, boRadioSocBusy, boSMtrTick, boLogSelectBusy, boSetDisplayModeBusy, boHouseKeepingBusy As Boolean
    Private ae, ak As Integer
    ''' <summary>
    ''' oldFreq, stLastBeaconCall and stLastDXCallSaid are Private Strings that start as Nothing.
    ''' Comparisons with "" treat them as empty, but String member calls on them throw until they
    ''' are assigned.
    ''' </summary>
    Private oldFreq, stLastBeaconCall, stLastDXCallSaid As String
    ''' <summary>
    ''' A WithEvents field is wrapped by Visual Basic in a property. Assigning a new control to it
    ''' detaches every method whose Handles clause names this field from the old object and attaches
    ''' it to the new one. Assigning Nothing leaves those handlers connected to no object. Friend
    ''' access lets any code in the same assembly reach these controls.
    ''' </summary>
    Friend WithEvents btnCtrlLog As System.Windows.Forms.Button
    ''' <summary>
    ''' Setting a CheckBox's Checked state from code raises the same change event as a user tap.
    ''' Handlers tied to these check boxes therefore run during programmatic updates too, not only
    ''' on user input.
    ''' </summary>
    Friend WithEvents chkBandSpread As System.Windows.Forms.CheckBox
    Friend WithEvents btnCtrlEdit As System.Windows.Forms.Button
    Friend WithEvents btnLock As System.Windows.Forms.Button
    ''' <summary>
    ''' For a scroll bar, the largest Value a user can reach by dragging or paging is Maximum minus
    ''' LargeChange plus 1. With Minimum 0, Maximum 100 and LargeChange 10, the user can reach only
    ''' 91, although code may still set Value to 100. On a VScrollBar, Value grows as the thumb
    ''' moves down.
    ''' </summary>
    Friend WithEvents vscBand As System.Windows.Forms.VScrollBar
    Friend WithEvents vscMem As System.Windows.Forms.VScrollBar
    ''' <summary>
    ''' Setting Value on any of these scroll bars outside Minimum to Maximum throws an exception
    ''' rather than clamping. Setting it within range from code raises ValueChanged, just as a user
    ''' scroll does.
    ''' </summary>
    Friend WithEvents vsc10 As System.Windows.Forms.VScrollBar
    Friend WithEvents vsc100 As System.Windows.Forms.VScrollBar
    Friend WithEvents vsc1000 As System.Windows.Forms.VScrollBar
    Friend WithEvents vsc10k As System.Windows.Forms.VScrollBar
    Friend WithEvents vsc100k As System.Windows.Forms.VScrollBar
    ''' <summary>
    ''' Assigning Text on a TextBox from code raises TextChanged. Any handler on txtFreq therefore
    ''' also runs when the program itself writes a new value into the box.
    ''' </summary>
    Friend WithEvents txtFreq As System.Windows.Forms.TextBox
    Friend WithEvents lblName As System.Windows.Forms.Label
    ''' <summary>
    ''' A ComboBox reports SelectedIndex -1 and SelectedItem Nothing when no entry is chosen.
    ''' Setting SelectedIndex to a value from -1 to Items.Count - 1 raises SelectedIndexChanged, and
    ''' any other value throws an exception.
    ''' </summary>
    Friend WithEvents cboBand As System.Windows.Forms.ComboBox
    Friend WithEvents cboMode As System.Windows.Forms.ComboBox
    Friend WithEvents cboModel As System.Windows.Forms.ComboBox
    Friend WithEvents cboRadio As System.Windows.Forms.ComboBox
    Friend WithEvents vsc1m As System.Windows.Forms.VScrollBar
    Friend WithEvents lblMem As System.Windows.Forms.Label
    Friend WithEvents chkUseCBOMode As System.Windows.Forms.CheckBox
    Friend WithEvents cboScanType As System.Windows.Forms.ComboBox
    Friend WithEvents cboHistory As System.Windows.Forms.ComboBox
    Friend WithEvents cboSliderRes As System.Windows.Forms.ComboBox
    Friend WithEvents btnCtrlSplit As System.Windows.Forms.Button
    Friend WithEvents btnCtrlSave As System.Windows.Forms.Button
    Friend WithEvents btnCtrlPTT As System.Windows.Forms.Button
    Friend WithEvents mnuKeyOptions As System.Windows.Forms.MenuItem
    Friend WithEvents btnAB As System.Windows.Forms.Button
    Friend WithEvents btnCtrlScan As System.Windows.Forms.Button
    Friend WithEvents mnuKeyMsgs As System.Windows.Forms.MenuItem
    Friend WithEvents btnVFO As System.Windows.Forms.Button
    Friend WithEvents picKeyboard As System.Windows.Forms.PictureBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    ''' <summary>
    ''' hscCoarse follows the same reachable-range rule as the vertical bars above. With Maximum
    ''' 1000 and LargeChange 50, for example, the user can drag only to 951.
    ''' </summary>
    Friend WithEvents hscCoarse As System.Windows.Forms.HScrollBar
    Friend WithEvents MenuItem20 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' A ProgressBar accepts Value only between its Minimum and Maximum, and anything outside that
    ''' span throws an exception. A reading must be clamped before assignment. With a range of 0 to
    ''' 100, a computed 130 must be limited to 100 first.
    ''' </summary>
    Friend WithEvents prgSMtr As System.Windows.Forms.ProgressBar
    Friend WithEvents btnScanRangeOK As System.Windows.Forms.Button
    Friend WithEvents mnuKeyUsePPCKeybd As System.Windows.Forms.MenuItem
    Friend WithEvents lblSMtr As System.Windows.Forms.Label
    Friend WithEvents chkKeyOnLine As System.Windows.Forms.CheckBox
    Friend WithEvents btnScanRangeCancel As System.Windows.Forms.Button
    Friend WithEvents cboTone As System.Windows.Forms.ComboBox
    Friend WithEvents picVibroplex As System.Windows.Forms.PictureBox
    Friend WithEvents cboDCS As System.Windows.Forms.ComboBox
    Friend WithEvents Label23 As System.Windows.Forms.Label
    ''' <summary>
    ''' ImageList images are indexed from 0. Reading Images(i) with i equal to or above Images.Count
    ''' throws, so an index taken from other state must stay below the list's count.
    ''' </summary>
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents cboToneType As System.Windows.Forms.ComboBox
    Friend WithEvents mnuKeyBoard1 As System.Windows.Forms.MenuItem
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents lblNotes As System.Windows.Forms.Label
    Friend WithEvents mnuKeyboard2 As System.Windows.Forms.MenuItem
    Friend WithEvents picKeyPress As System.Windows.Forms.PictureBox
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents lblLogName As System.Windows.Forms.Label
    ''' <summary>
    ''' grdLog and grdList are DataGrid controls, not DataGridView. The DataGridTextBoxColumn fields
    ''' declared below affect display only when they sit in a DataGridTableStyle. That style's
    ''' MappingName must match the bound table's name, and each column's MappingName must match a
    ''' column in that table.
    ''' </summary>
    Friend WithEvents grdLog As System.Windows.Forms.DataGrid
    Friend WithEvents lblLogModified As System.Windows.Forms.Label
    Friend WithEvents txtScanStart As System.Windows.Forms.TextBox
    Friend WithEvents pnlEditList As System.Windows.Forms.Panel
    Friend WithEvents chkListPriority As System.Windows.Forms.CheckBox
    Friend WithEvents btnListEditOk As System.Windows.Forms.Button
    Friend WithEvents txtScanEnd As System.Windows.Forms.TextBox
    Friend WithEvents cboEditListHeader As System.Windows.Forms.ComboBox
    Friend WithEvents cboListRxMode As System.Windows.Forms.ComboBox
    Friend WithEvents txtScanOldStart As System.Windows.Forms.TextBox
    Friend WithEvents txtListRxFreq As System.Windows.Forms.TextBox
    Friend WithEvents btnListEditApply As System.Windows.Forms.Button
    Friend WithEvents btnListEditCancel As System.Windows.Forms.Button
    Friend WithEvents txtScanOldEnd As System.Windows.Forms.TextBox
    Friend WithEvents cboListToneType As System.Windows.Forms.ComboBox
    Friend WithEvents txtListNotes As System.Windows.Forms.TextBox
    Friend WithEvents txtListName As System.Windows.Forms.TextBox
    Friend WithEvents pnlScanRange As System.Windows.Forms.Panel
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents lblListTnType As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    ''' <summary>
    ''' Despite its name, tabControl is typed as a TabPage, one page inside a tab control. The
    ''' TabControl itself is tabCtrl, declared a few lines below.
    ''' </summary>
    Friend WithEvents tabControl As System.Windows.Forms.TabPage
    Friend WithEvents lblListEdit As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    ''' <summary>
    ''' tabCtrl.SelectedIndex follows the order of its TabPages collection. Code that switches pages
    ''' by number depends on that order, so inserting a page ahead of another shifts every later
    ''' index by one.
    ''' </summary>
    Friend WithEvents tabCtrl As System.Windows.Forms.TabControl
    Friend WithEvents btnEditSend2Radio As System.Windows.Forms.Button
    Friend WithEvents txtEditReturn As System.Windows.Forms.TextBox
    Friend WithEvents cboListTone As System.Windows.Forms.ComboBox
    Friend WithEvents txtKeyPadReturnType As System.Windows.Forms.TextBox
    Friend WithEvents lblListTnCode As System.Windows.Forms.Label
    Friend WithEvents cboListDCS As System.Windows.Forms.ComboBox
    Friend WithEvents MenuItem23 As System.Windows.Forms.MenuItem
    Friend WithEvents lblKeyPad As System.Windows.Forms.Label
    Friend WithEvents MenuItem28 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem29 As System.Windows.Forms.MenuItem
    Friend WithEvents chkVFOMode As System.Windows.Forms.CheckBox
    Friend WithEvents cboVFOMode As System.Windows.Forms.ComboBox
    Friend WithEvents btnDot As System.Windows.Forms.Button
    Friend WithEvents pnlCallLookUp As System.Windows.Forms.Panel
    Friend WithEvents btnCallLookupExit As System.Windows.Forms.Button
    Friend WithEvents lblCallName As System.Windows.Forms.Label
    Friend WithEvents txtFreqInput As System.Windows.Forms.TextBox
    Friend WithEvents txtCall As System.Windows.Forms.TextBox
    Friend WithEvents lblNarrow As System.Windows.Forms.Label
    Friend WithEvents btnPlus As System.Windows.Forms.Button
    Friend WithEvents txtTxOffset As System.Windows.Forms.TextBox
    Friend WithEvents lblTxOffset As System.Windows.Forms.Label
    Friend WithEvents txtListOffset As System.Windows.Forms.TextBox
    Friend WithEvents btnMinus As System.Windows.Forms.Button
    Friend WithEvents lblListOffset As System.Windows.Forms.Label
    Friend WithEvents txtFreqScroll As System.Windows.Forms.TextBox
    Friend WithEvents ImageList2 As System.Windows.Forms.ImageList
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnBtnBar As System.Windows.Forms.Button
    Friend WithEvents picBtnBar As System.Windows.Forms.PictureBox
    Friend WithEvents btnDXFilter As System.Windows.Forms.Button
    Friend WithEvents btn7 As System.Windows.Forms.Button
    Friend WithEvents btnDXLookupCall As System.Windows.Forms.Button
    Friend WithEvents pnlDXFilter As System.Windows.Forms.Panel
    Friend WithEvents btnDXClearAll As System.Windows.Forms.Button
    Friend WithEvents btn4 As System.Windows.Forms.Button
    Friend WithEvents btnDXSelectAll As System.Windows.Forms.Button
    Friend WithEvents chkDX440 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX220 As System.Windows.Forms.CheckBox
    Friend WithEvents btn1 As System.Windows.Forms.Button
    Friend WithEvents chkDX2 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX6 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX10 As System.Windows.Forms.CheckBox
    Friend WithEvents btnEsc As System.Windows.Forms.Button
    Friend WithEvents chkDX12 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX15 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX17 As System.Windows.Forms.CheckBox
    Friend WithEvents btn8 As System.Windows.Forms.Button
    Friend WithEvents chkDX20 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX30 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX40 As System.Windows.Forms.CheckBox
    Friend WithEvents btn9 As System.Windows.Forms.Button
    Friend WithEvents chkDX60 As System.Windows.Forms.CheckBox
    Friend WithEvents chkDX80 As System.Windows.Forms.CheckBox
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents btnBack As System.Windows.Forms.Button
    Friend WithEvents chkDX160 As System.Windows.Forms.CheckBox
    Friend WithEvents pnlBluetooth As System.Windows.Forms.Panel
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents btn5 As System.Windows.Forms.Button
    Friend WithEvents cboBluePower As System.Windows.Forms.ComboBox
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents cboBlueTxPwr As System.Windows.Forms.ComboBox
    Friend WithEvents btn6 As System.Windows.Forms.Button
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents cboBlueBaud As System.Windows.Forms.ComboBox
    Friend WithEvents txtBlueName As System.Windows.Forms.TextBox
    Friend WithEvents btnClr As System.Windows.Forms.Button
    Friend WithEvents btnBluetoothExit As System.Windows.Forms.Button
    Friend WithEvents btnBlueSave As System.Windows.Forms.Button
    Friend WithEvents btn2 As System.Windows.Forms.Button
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents btn3 As System.Windows.Forms.Button
    Friend WithEvents pnlBlueProgress As System.Windows.Forms.Panel
    Friend WithEvents mnuHostAdrs As System.Windows.Forms.MenuItem
    Friend WithEvents tabList As System.Windows.Forms.TabPage
    Friend WithEvents btn0 As System.Windows.Forms.Button
    Friend WithEvents mnuBluetooth As System.Windows.Forms.MenuItem
    Friend WithEvents chkOnLine As System.Windows.Forms.CheckBox
    Friend WithEvents mnuAnnounceCall As System.Windows.Forms.MenuItem
    Friend WithEvents pnlKeyPad As System.Windows.Forms.Panel
    Friend WithEvents tabLog As System.Windows.Forms.TabPage
    Friend WithEvents mnuDXAutoCallLookup As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListOptions As System.Windows.Forms.MenuItem
    Friend WithEvents txtLogEditReturn As System.Windows.Forms.TextBox
    Friend WithEvents tabKey As System.Windows.Forms.TabPage
    ''' <summary>
    ''' Setting Checked on one MenuItem does not clear it on sibling items. Where items such as
    ''' mnuCom1 through mnuCom8 represent mutually exclusive choices, code must clear the other
    ''' items itself, or several will show as checked at once.
    ''' </summary>
    Friend WithEvents mnuCom1 As System.Windows.Forms.MenuItem
    Friend WithEvents chkKeyEdit As System.Windows.Forms.CheckBox
    Friend WithEvents btnLogEditCancel As System.Windows.Forms.Button
    Friend WithEvents mnuCom2 As System.Windows.Forms.MenuItem
    Friend WithEvents btnKeyRpt As System.Windows.Forms.Button
    Friend WithEvents mnuCom3 As System.Windows.Forms.MenuItem
    Friend WithEvents btnLogEditOK As System.Windows.Forms.Button
    Friend WithEvents btnKey2Log As System.Windows.Forms.Button
    Friend WithEvents mnuCom4 As System.Windows.Forms.MenuItem
    Friend WithEvents btnLogEditDelete As System.Windows.Forms.Button
    Friend WithEvents lblLogEditEntryNum As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents lblKeyBusy As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents txtLogEditSTX As System.Windows.Forms.TextBox
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtLogEditSRX As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditTag1 As System.Windows.Forms.TextBox
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents txtLogEditCntstID As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditTag2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditTag3 As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditTag4 As System.Windows.Forms.TextBox
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents txtLogEditResult1 As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditResult2 As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditResult3 As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditResult4 As System.Windows.Forms.TextBox
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents mnuCom5 As System.Windows.Forms.MenuItem
    Friend WithEvents txtKeyBuffer As System.Windows.Forms.TextBox
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents mnuCom6 As System.Windows.Forms.MenuItem
    Friend WithEvents btnKeyClear As System.Windows.Forms.Button
    Friend WithEvents txtLogEditNotes As System.Windows.Forms.TextBox
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents mnuCom7 As System.Windows.Forms.MenuItem
    Friend WithEvents txtLogEditQTH As System.Windows.Forms.TextBox
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents txtKeyTx As System.Windows.Forms.TextBox
    Friend WithEvents mnuCom8 As System.Windows.Forms.MenuItem
    Friend WithEvents txtLogEditName As System.Windows.Forms.TextBox
    Friend WithEvents btnKeyPause As System.Windows.Forms.Button
    Friend WithEvents mnuDXOptions As System.Windows.Forms.MenuItem
    Friend WithEvents tabLogEditQTH As System.Windows.Forms.TabPage
    Friend WithEvents cboLogEditBand As System.Windows.Forms.ComboBox
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents btnKeyTune As System.Windows.Forms.Button
    Friend WithEvents btnLogEditUpdate As System.Windows.Forms.Button
    Friend WithEvents mnuLogOptions As System.Windows.Forms.MenuItem
    Friend WithEvents cboKeyWPM As System.Windows.Forms.ComboBox
    Friend WithEvents btnLogCallLookup As System.Windows.Forms.Button
    Friend WithEvents mnuSetTime As System.Windows.Forms.MenuItem
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents btnKeyM6 As System.Windows.Forms.Button
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents btnKeyM5 As System.Windows.Forms.Button
    Friend WithEvents cboListFilter As System.Windows.Forms.ComboBox
    Friend WithEvents txtLogEditCall As System.Windows.Forms.TextBox
    Friend WithEvents btnKeyM3 As System.Windows.Forms.Button
    Friend WithEvents cboLogEditMode As System.Windows.Forms.ComboBox
    Friend WithEvents lblListFilter As System.Windows.Forms.Label
    Friend WithEvents btnKeyM2 As System.Windows.Forms.Button
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents btnPlayWav As System.Windows.Forms.Button
    Friend WithEvents txtLogEditDate As System.Windows.Forms.TextBox
    Friend WithEvents btnKeyCT1 As System.Windows.Forms.Button
    Friend WithEvents btnKeyCT2 As System.Windows.Forms.Button
    Friend WithEvents btnLogEditNow As System.Windows.Forms.Button
    Friend WithEvents btnKeyBrag As System.Windows.Forms.Button
    Friend WithEvents btnKeyStrt As System.Windows.Forms.Button
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents btnKeySTX As System.Windows.Forms.Button
    Friend WithEvents btnKeyCQ1 As System.Windows.Forms.Button
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents btnKeyCQ2 As System.Windows.Forms.Button
    Friend WithEvents TxtLogEditRSTS As System.Windows.Forms.TextBox
    Friend WithEvents txtLogEditRSTR As System.Windows.Forms.TextBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents btnKeyBk2U As System.Windows.Forms.Button
    Friend WithEvents btnKeyName As System.Windows.Forms.Button
    Friend WithEvents txtLogEditOper As System.Windows.Forms.TextBox
    Friend WithEvents btnKeyQTH As System.Windows.Forms.Button
    Friend WithEvents chkQSLS As System.Windows.Forms.CheckBox
    Friend WithEvents btnKeyRST As System.Windows.Forms.Button
    Friend WithEvents btnKeyCall As System.Windows.Forms.Button
    Friend WithEvents chkQSLR As System.Windows.Forms.CheckBox
    Friend WithEvents btnKeyMe As System.Windows.Forms.Button
    Friend WithEvents btnKeyM1 As System.Windows.Forms.Button
    Friend WithEvents txtLogEditPwr As System.Windows.Forms.TextBox
    Friend WithEvents btnKeyM4 As System.Windows.Forms.Button
    Friend WithEvents lblKeyPdl As System.Windows.Forms.Label
    Friend WithEvents pnlKeyOptions As System.Windows.Forms.Panel
    Friend WithEvents txtLogEditFreq As System.Windows.Forms.TextBox
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents chkKeyCTSpacing As System.Windows.Forms.CheckBox
    Friend WithEvents btnKeyOptionsOK As System.Windows.Forms.Button
    Friend WithEvents tabLogEditQSO As System.Windows.Forms.TabPage
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents tabDX As System.Windows.Forms.TabPage
    ''' <summary>
    ''' tabLogEdit is a second TabControl, separate from tabCtrl, with its own page order and its
    ''' own SelectedIndex.
    ''' </summary>
    Friend WithEvents tabLogEdit As System.Windows.Forms.TabControl
    Friend WithEvents pnlEditLog As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents cboKeyFarnsSpd As System.Windows.Forms.ComboBox
    Friend WithEvents lstLog As System.Windows.Forms.ListBox
    Friend WithEvents cboDXClstrTxData As System.Windows.Forms.ComboBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents cboDXClstrAdrs As System.Windows.Forms.ComboBox
    Friend WithEvents btnDXClstrTx As System.Windows.Forms.Button
    Friend WithEvents chkKeyAutoSpace As System.Windows.Forms.CheckBox
    Friend WithEvents btnDXClstrConn As System.Windows.Forms.Button
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents chkDXClstrScan4DX As System.Windows.Forms.CheckBox
    Friend WithEvents btnDXClstrClr As System.Windows.Forms.Button
    Friend WithEvents txtDXClstrTxData As System.Windows.Forms.TextBox
    ''' <summary>
    ''' inpPanel is the Windows CE soft input panel from Microsoft.WindowsCE.Forms. Setting its
    ''' Enabled property shows or hides the on-screen keyboard, and its EnabledChanged event can be
    ''' handled through this WithEvents field.
    ''' </summary>
    Friend WithEvents inpPanel As Microsoft.WindowsCE.Forms.InputPanel
    Friend WithEvents cboKeySideTone As System.Windows.Forms.ComboBox
    Friend WithEvents tabEditLogContest As System.Windows.Forms.TabPage
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents btnLogEditApply As System.Windows.Forms.Button
    Friend WithEvents cboKeyOutput As System.Windows.Forms.ComboBox
    Friend WithEvents lblListModified As System.Windows.Forms.Label
    Friend WithEvents mnuEnableHdwareBtns As System.Windows.Forms.MenuItem
    Friend WithEvents chkKeySwap As System.Windows.Forms.CheckBox
    Friend WithEvents btnDXFilterOk As System.Windows.Forms.Button
    Friend WithEvents lblListName As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    ''' <summary>
    ''' A System.Windows.Forms.Timer raises Tick through the form's message loop on the UI thread.
    ''' It fires only while Enabled is True and messages are being pumped. A Tick handler that runs
    ''' longer than Interval delays later ticks rather than overlapping them.
    ''' </summary>
    Friend WithEvents tmrHouseKeeping As System.Windows.Forms.Timer
    Friend WithEvents cboKeyMode As System.Windows.Forms.ComboBox
    Friend WithEvents grdList As System.Windows.Forms.DataGrid
    Friend WithEvents lblBlueProgress As System.Windows.Forms.Label
    Friend WithEvents mnuKeySettings As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyTxFile As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem33 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem30 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyCQ1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyCQ2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem22 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyTnx As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyRST As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyQTH As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyName As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyBrag As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyBk2U As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyCT1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyCT2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyM1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyM2 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyM3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyM4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyM5 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuKeyM6 As System.Windows.Forms.MenuItem
    Friend WithEvents hscLogEditSelect As System.Windows.Forms.HScrollBar
    Friend WithEvents btnLogEditHold As System.Windows.Forms.Button
    Friend WithEvents MenuItem21 As System.Windows.Forms.MenuItem
    Friend WithEvents pnlScope As System.Windows.Forms.Panel
    Friend WithEvents btnScopeHold As System.Windows.Forms.Button
    Friend WithEvents btnZoom As System.Windows.Forms.Button
    Friend WithEvents mnuCallsignLookup As System.Windows.Forms.MenuItem
    Friend WithEvents picScope As System.Windows.Forms.PictureBox
    Friend WithEvents MenuItem16 As System.Windows.Forms.MenuItem
    Friend WithEvents cboBTType As System.Windows.Forms.ComboBox
    Friend WithEvents mnuDXClstrSave2Log As System.Windows.Forms.MenuItem
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents MenuItem19 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem32 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPTTTimeout As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSoftwarePTT As System.Windows.Forms.MenuItem
    Friend WithEvents mnuHardwarePTT As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem14 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuClearHistory As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem6 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveScanActivity As System.Windows.Forms.MenuItem
    Friend WithEvents mnuGetPrevSpots As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDXClstrEditAdrs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAbout As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' tmrPoll, tmrTimeout, tmrSocRadio, tmrSocDX, tmrDelay and tmrHouseKeeping all share the one
    ''' UI thread. Their Tick handlers run one after another and never preempt each other or any
    ''' control event handler.
    ''' </summary>
    Friend WithEvents tmrPoll As System.Windows.Forms.Timer
    Friend WithEvents mnuHostPort As System.Windows.Forms.MenuItem
    Friend WithEvents tmrTimeout As System.Windows.Forms.Timer
    Friend WithEvents mnuFile As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' mainMnu1 is shown only when it is assigned to the form's Menu property. Menu items under it
    ''' raise Click on the UI thread, like the timers.
    ''' </summary>
    Friend WithEvents mainMnu1 As System.Windows.Forms.MainMenu
    Friend WithEvents mnuCom As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem10 As System.Windows.Forms.MenuItem
    Friend WithEvents tmrSocRadio As System.Windows.Forms.Timer
    Friend WithEvents tmrSocDX As System.Windows.Forms.Timer
    Friend WithEvents MenuItem15 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem8 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' Each DataGridTextBoxColumn shows the table column named by its MappingName and labels it
    ''' with HeaderText. A MappingName that matches no column in the bound table leaves that grid
    ''' column out of the display.
    ''' </summary>
    Friend WithEvents grdName As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdTxShift As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuYYYYDDMM As System.Windows.Forms.MenuItem
    Friend WithEvents grdRxFreq As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuYYYYMMDD As System.Windows.Forms.MenuItem
    Friend WithEvents grdMem As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuDDMMYYYY As System.Windows.Forms.MenuItem
    Friend WithEvents mnuMMDDYYYY As System.Windows.Forms.MenuItem
    Friend WithEvents grdRxMode As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdShift As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents MenuItem18 As System.Windows.Forms.MenuItem
    Friend WithEvents grdTxMode As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdCTCSS As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdCode As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents MenuItem13 As System.Windows.Forms.MenuItem
    Friend WithEvents grdDisplay As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn5 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuDecimalComma As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn6 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn7 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuDecimalPeriod As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn8 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn9 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn10 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuDecimalEquals As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn11 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn12 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn13 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn14 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuRadioDiagnostics As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLogDelete As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn15 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn16 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuLogEdit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLogAdd As System.Windows.Forms.MenuItem
    Friend WithEvents tmrDelay As System.Windows.Forms.Timer
    Friend WithEvents DataGridTextBoxColumn17 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuDXClstrAddWhiteSpace As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn18 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuTrackSelected As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem1 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListDel As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn19 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuListAdd As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListEdit As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn20 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuListSortRxMode As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListSortRxFreq As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn25 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuListSortName As System.Windows.Forms.MenuItem
    Friend WithEvents mnuListUnSel As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn26 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn27 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuListSelAll As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn28 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn29 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents mnuListToggleSel As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn30 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn31 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn32 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents MenuItem27 As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTextBoxColumn33 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdCol1 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdCol2 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents MenuItem17 As System.Windows.Forms.MenuItem
    Friend WithEvents grdCol3 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents grdCol4 As System.Windows.Forms.DataGridTextBoxColumn
    Friend WithEvents MenuItem12 As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' ShowDialog on these file dialogs returns DialogResult.OK only when the user confirms a file.
    ''' FileName should be read only after that result, because a cancelled dialog leaves it holding
    ''' whatever it held before.
    ''' </summary>
    Friend WithEvents openFileDialog As System.Windows.Forms.OpenFileDialog
    Friend WithEvents saveFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents mnuScanOptions As System.Windows.Forms.MenuItem
    Friend WithEvents mnuPollSpeed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSMtrSet As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDXClstrEditTxData As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSMtrStop As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDXClstrAddTxData As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSMtrHold As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDXClstrDelTxData As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' mnuTxData and mnuDXClstrAdrs are ContextMenu objects. They appear only when attached to a
    ''' control's ContextMenu property or shown by code, and each raises Popup just before it is
    ''' displayed.
    ''' </summary>
    Friend WithEvents mnuTxData As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuDXClstrAdrs As System.Windows.Forms.ContextMenu
    Friend WithEvents mnuSMtrPause As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDXClstrAddAdrs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuDXClstrDelAdrs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuCtrlExit As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnSqStop As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem4 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuIcomAdrs As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnSqHold As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewLog As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenLog As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnSqPause As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveLog As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSMtr As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem9 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem5 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem7 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuUnSq As System.Windows.Forms.MenuItem
    Friend WithEvents mnuNewList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuOpenList As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScanPause As System.Windows.Forms.MenuItem
    Friend WithEvents mnuScanSpeed As System.Windows.Forms.MenuItem
    Friend WithEvents mnuAutoAnnounce As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveList As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem2 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem26 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem25 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem24 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuLoadDXLog As System.Windows.Forms.MenuItem
    ''' <summary>
    ''' The baud-rate items mnu1200 through mnu38400 follow the same Checked rule as the COM port
    ''' items. Checking one does not uncheck the others, so showing exactly one selected rate is
    ''' left to the code that handles their Click events.
    ''' </summary>
    Friend WithEvents mnu1200 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuSaveDX2Log As System.Windows.Forms.MenuItem
    Friend WithEvents mnuBaud As System.Windows.Forms.MenuItem
    Friend WithEvents mnuComPort As System.Windows.Forms.MenuItem
    Friend WithEvents mnu38400 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu4800 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu19200 As System.Windows.Forms.MenuItem
    Friend WithEvents mnu9600 As System.Windows.Forms.MenuItem

    ''' <summary>
    ''' The system time it fills in is UTC, not local time.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("coredll.dll")> Public Shared Sub GetSystemTime(ByRef lpSystemTime As SYSTEMTIME)
    End Sub 'GetSystemTime

    ''' <summary>
    ''' Sets the device clock from a SYSTEMTIME given in UTC, so a local time must be converted
    ''' before the call. The UInt32 result is the native BOOL: zero means the clock was not changed,
    ''' and any nonzero value means success.
    ''' </summary>
    <System.Runtime.InteropServices.DllImport("coredll.dll")> Public Shared Function SetSystemTime(ByRef lpSystemTime As SYSTEMTIME) As UInt32
    End Function
#End Region

End Class
