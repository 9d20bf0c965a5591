' Defines the program's main form, its entry point and its construction; the form's fields hold
' starting state such as empty lists and tables, fixed integer codes and message text. Main starts
' the message loop on a new instance, whose constructor lays out the designer controls and then
' creates messageWindow with the form itself.
Imports System.Threading
Imports Microsoft.WindowsCE.Forms

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    Dim stVersion As String = "2.40.04"
    ''' <summary>
    ''' All list and table fields start empty here rather than Nothing, so code can add to them
    ''' without a null check.
    ''' </summary>
    Dim bandLow As ArrayList = New ArrayList
    Dim bandSpan As ArrayList = New ArrayList
    Dim vfoFreqA As ArrayList = New ArrayList
    Dim vfoFreqB As ArrayList = New ArrayList
    Dim vfoModeA As ArrayList = New ArrayList
    Dim vfoModeB As ArrayList = New ArrayList
    Dim beaconCall As ArrayList = New ArrayList
    Dim beaconLoc As ArrayList = New ArrayList
    Dim beaconFreq As ArrayList = New ArrayList
    Dim inBeaconPtr As Integer = 0
    Dim btnBarFreq As ArrayList = New ArrayList
    Dim btnBarMode As ArrayList = New ArrayList
    Dim btnBarTone As ArrayList = New ArrayList
    Dim btnBarToneType As ArrayList = New ArrayList
    Dim btnBarTxOffset As ArrayList = New ArrayList
    Dim toneTbl847 As ArrayList = New ArrayList
    Dim freqList As DataTable = New DataTable
    Dim logList As DataTable = New DataTable
    Dim stRxBuff As String = ""
    Dim inSliderRes As Integer = 1000
    Dim inOldBand As Integer = 0
    Dim inPTTTimeoutMax As Integer = 120000
    Dim boInitialCall As Boolean = True
    Dim boLogModified As Boolean = False
    Dim boListModified As Boolean = False
    Dim boSplitOn As Boolean = False
    Dim stDXCall As String = ""
    Dim inMaxHistoryTimer As Integer = 5000
    ''' <summary>
    ''' Maker codes run 0 to 3, and the Yaesu model codes below restart at 0, so a value must be
    ''' compared against the right group; for example 3 means inYaesu as a maker but inYaesu847 as a
    ''' model.
    ''' </summary>
    Dim inElecraft As Integer = 0
    Dim inIcom As Integer = 1
    Dim inKen As Integer = 2
    Dim inYaesu As Integer = 3
    Dim inYaesu100 As Integer = 0
    Dim inYaesu757 As Integer = 1
    Dim inYaesu817 As Integer = 2
    Dim inYaesu847 As Integer = 3
    Dim inYaesu857 As Integer = 4
    Dim inYaesu890 As Integer = 5
    Dim inYaesu897 As Integer = 6
    Dim inYaesu1000 As Integer = 7
    ''' <summary>
    ''' Scan mode codes are numbered 0 through 8 with no gaps.
    ''' </summary>
    Dim inScanBand As Integer = 0
    Dim inScanRange As Integer = 1
    Dim inScanRangeEdit As Integer = 2
    Dim inScanHistory As Integer = 3
    Dim inScanList As Integer = 4
    Dim inScanListPriority As Integer = 5
    Dim inScanDXClstr As Integer = 6
    Dim inScanBeacon As Integer = 7
    Dim inScanScope As Integer = 8
    Dim grdListStyle As System.Windows.Forms.DataGridTableStyle = New System.Windows.Forms.DataGridTableStyle
    Dim grdLogStyle As System.Windows.Forms.DataGridTableStyle = New System.Windows.Forms.DataGridTableStyle
    Dim arScope As ArrayList = New ArrayList
    Dim inScopeSamples As Integer = 0
    Dim inScopeCntr As Integer = 120
    Dim boKeyOpen As Boolean = False
    Dim boKeyXOff As Boolean = False
    Dim stKeyCT1 As String = " "
    Dim stKeyCT2 As String = " "
    ''' <summary>
    ''' Several message strings begin with "= ", while the others default to a single space rather
    ''' than an empty string.
    ''' </summary>
    Dim stKeyTnx As String = "= Tnx fer call "
    Dim stKeyRST As String = "= Ur RST is "
    Dim stKeyQTH As String = "= QTH QTH is "
    Dim stKeyName As String = "= Name Name is "
    Dim stKeyBrag As String = "= Rig hr is "
    Dim stKeyBk2U As String = "= So bk to u "
    Dim stKeyM1 As String = " "
    Dim stKeyM2 As String = " "
    Dim stKeyM3 As String = " "
    Dim stKeyM4 As String = " "
    Dim stKeyM5 As String = " "
    Dim stKeyM6 As String = " "
    Dim stKeyCQ1 As String = " "
    Dim stKeyCQ2 As String = " "
    Dim stKeyRpt As String = " "

    ''' <summary>
    ''' Application.Run blocks until the form closes, so Main returns only when the program ends.
    ''' </summary>
    Public Shared Sub Main()
        Application.Run(New CTR)
    End Sub

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' messageWindow is built after InitializeComponent, so the form's designer controls already
    ''' exist when Me is passed in.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
        messageWindow = New myMessageWindow(Me)
    End Sub

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        ' Only passes disposing through to the base Form.
        MyBase.Dispose(disposing)
    End Sub

#End Region


End Class
