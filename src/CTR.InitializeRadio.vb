' Sends startup commands over the serial link that suit the radio family chosen in cboRadio, and
' waits for replies where the family needs them. Each exchange sets the expected reply length,
' start trigger and end trigger, sends with TxMsg, names the reply type in stRxType and calls
' Wait4Rx. A static flag stops reentry while DoEvents pumps events.
Option Strict Off
Option Explicit On 
Imports VB = Microsoft.VisualBasic
Imports Microsoft.WindowsCE.Forms
Imports SerialNET
Partial Public Class CTR
    Inherits System.Windows.Forms.Form

    Private Sub InitializeRadio()
        Dim GetFA As Byte()
        Dim GetModel As Byte()
        ' Static keeps its value between calls, so a nested call made during the DoEvents loops
        ' returns at once.
        Static Recursive As Boolean
        Dim inLocalModel As Integer
        Dim SetYaesu As Byte()

        SetYaesu = New Byte() {0, 0, 0, 0, 0}
        GetFA = New Byte() {65, 70, 48, 59}
        GetModel = New Byte() {73, 68, 59}

        ' The frame begins with two 254 bytes and ends with 253, matching the Icom triggers set
        ' below.
        Dim TransceiveOff As Byte() = New Byte() {254, 254, inIcomAdrs, 224, 25, 253}

        If Recursive Then Exit Sub
        Recursive = True

        Select Case Me.cboRadio.SelectedIndex

            Case inYaesu

                inLocalModel = Me.cboModel.SelectedIndex
                ' These models get two five-byte commands 50 ms apart, with no reply length or
                ' triggers set.
                If inLocalModel = inYaesu757 Or inLocalModel = inYaesu890 Then
                    inExpectedRx = 0
                    SerialPort.StartTrigger = ""
                    stEndTrigger = ""
                    SetYaesu(4) = &H5
                    TxMsg(SetYaesu)
                    DelayTime(50)
                    SetYaesu(0) = &H5
                    SetYaesu(1) = &H5
                    SetYaesu(2) = &H5
                    SetYaesu(3) = &H5
                    SetYaesu(4) = &HE
                    TxMsg(SetYaesu)
                    DelayTime(50)

                ElseIf inLocalModel = inYaesu847 Then
                    inExpectedRx = 0
                    SerialPort.StartTrigger = ""
                    stEndTrigger = ""
                    SetYaesu(4) = &H0
                    TxMsg(SetYaesu)
                    DelayTime(50)
                End If

                stRxType = "MODEL"
                Wait4Rx()
                ' Spins while tmrTimeout stays enabled, keeping the form responsive until the
                ' reply arrives or the wait ends.
                Do While tmrTimeout.Enabled
                    Application.DoEvents()
                Loop

            Case inElecraft, inKen

                inExpectedRx = 38
                SerialPort.StartTrigger = "IF"
                stEndTrigger = ";"
                TxMsg(GetFA)
                stRxType = "FREQ"
                Wait4Rx()
                Do While tmrTimeout.Enabled
                    Application.DoEvents()
                Loop

                ' The model query starts only after the frequency wait loop has finished.
                inExpectedRx = 6
                SerialPort.StartTrigger = "ID"
                stEndTrigger = ";"

                TxMsg(GetModel)
                stRxType = "MODEL"
                Wait4Rx()
                Do While tmrTimeout.Enabled
                    Application.DoEvents()
                Loop

            ' No wait loop here, so the method returns right after sending.
            Case inIcom
                inExpectedRx = 7
                SerialPort.StartTrigger = Chr(254) & Chr(254)
                stEndTrigger = Chr(253)
                TxMsg(TransceiveOff)

        End Select

        Recursive = False

    End Sub

    Private Sub mnuOpenList_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuOpenList.Click
        OpenListFile(True)
    End Sub

End Class
