' Polls the selected transceiver over the serial port for its S-meter reading and for its
' frequency and mode, using command bytes chosen by the radio family in cboRadio and the model in
' cboModel. Each read sets the reply framing in SerialPort.StartTrigger and stEndTrigger, the
' reply length in inExpectedRx and the reply kind in stRxType, and only then calls Wait4Rx.
' Wait4Rx therefore sees the settings made for the command just sent. On Icom radios, frequency
' and mode are read on alternate calls.
Option Strict Off
Option Explicit On 
Imports System.IO.Ports
Imports Microsoft.WindowsCE.Forms
Imports SerialNET

Partial Public Class CTR
    Inherits System.Windows.Forms.Form

#Region " Reading VFO Status "

    Public Sub ReadSMeter()

        ' Yaesu commands are five bytes with the opcode last; this default goes out unchanged for
        ' the 817, 847, 857 and 897, and the other models overwrite the bytes.
        Dim abYaesuCmd() As Byte = {3, 3, 3, 3, &HE7}
        Dim abKenSMtr() As Byte = {83, 77, 59}
        Dim abKenSMtr0() As Byte = {83, 77, 48, 59}
        ' Icom frames begin with two 254 bytes and end with 253, matching the triggers set below;
        ' the squelch and S-meter queries differ only in the sixth byte, 1 against 2.
        Dim abIcomSquelch() As Byte = {254, 254, inIcomAdrs, 224, 21, 1, 253}
        Dim abIcomSMtr() As Byte = {254, 254, inIcomAdrs, 224, 21, 2, 253}

        ' Yaesu replies are matched by length alone, so the triggers are cleared here; the Kenwood
        ' and Icom branches then set their own.
        SerialPort.StartTrigger = ""
        stEndTrigger = ""

        Select Case cboRadio.SelectedIndex
            Case inYaesu
                Select Case cboModel.SelectedIndex
                    Case inYaesu100
                        abYaesuCmd(4) = &HF7
                        TxMsg(abYaesuCmd)
                        inExpectedRx = 18
                    Case inYaesu757
                        abYaesuCmd(0) = &H1 : abYaesuCmd(1) = &H1 : abYaesuCmd(2) = &H1 : abYaesuCmd(3) = &H1 : abYaesuCmd(4) = &H10
                        TxMsg(abYaesuCmd)
                        inExpectedRx = 2
                    Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                        TxMsg(abYaesuCmd)
                        inExpectedRx = 2
                    Case inYaesu890, inYaesu1000
                        abYaesuCmd(0) = 0 : abYaesuCmd(1) = 0 : abYaesuCmd(2) = 0 : abYaesuCmd(3) = 0 : abYaesuCmd(4) = &HF7
                        TxMsg(abYaesuCmd)
                        inExpectedRx = 10
                End Select
            Case inKen, inElecraft
                SerialPort.StartTrigger = "SM"
                stEndTrigger = ";"
                Select Case stRadioModel
                    ' These models are sent no S-meter query; the bar is zeroed and the sub
                    ' returns before Wait4Rx, so stRxType keeps its previous value.
                    Case "140/680", "711", "811", "940"
                        prgSMtr.Value = 0
                        Exit Sub
                    Case "2000"
                        ' This command is one byte longer than the default, and its reply is
                        ' expected to be one byte longer too, 8 against 7.
                        TxMsg(abKenSMtr0)
                        inExpectedRx = 8
                    Case Else
                        TxMsg(abKenSMtr)
                        inExpectedRx = 7
                End Select
            Case inIcom
                SerialPort.StartTrigger = Chr(254) & Chr(254)
                stEndTrigger = Chr(253)
                ' While scanning with an unsquelch menu checked, except in scope mode, a squelch
                ' query replaces the S-meter read and the sub returns before the SMTR wait.
                If inScanning Then
                    If cboScanType.SelectedIndex <> inScanScope Then
                        If mnuUnSqPause.Checked Or mnuUnSqHold.Checked Or mnuUnSqStop.Checked Then
                            stRxType = "SQUELCH"
                            TxMsg(abIcomSquelch)
                            inExpectedRx = 8
                            Call Wait4Rx()
                            Exit Sub
                        End If
                    End If
                End If

                inExpectedRx = 9
                TxMsg(abIcomSMtr)

        End Select
        ' Reached by the Yaesu, Kenwood/Elecraft and non-squelch Icom paths; a Yaesu model
        ' matching no case still waits, with inExpectedRx left from the last read.
        stRxType = "SMTR"
        Call Wait4Rx()
    End Sub
    Public Sub ReadFreqMode()

        Dim abYaesuCmd() As Byte = {3, 3, 3, 3, 3}
        Dim abKenIF() As Byte = {73, 70, 59}
        ' The frequency and mode queries differ only in the command byte, 3 against 4.
        Dim abIcomFreq() As Byte = {254, 254, inIcomAdrs, 224, 3, 253}
        Dim abIcomMode() As Byte = {254, 254, inIcomAdrs, 224, 4, 253}

        SerialPort.StartTrigger = ""
        stEndTrigger = ""
        Select Case cboRadio.SelectedIndex
            Case inYaesu
                Select Case cboModel.SelectedIndex
                    Case inYaesu100
                        inExpectedRx = 64
                        abYaesuCmd(0) = 0 : abYaesuCmd(1) = 0 : abYaesuCmd(2) = 0 : abYaesuCmd(3) = 0 : abYaesuCmd(4) = 16
                        TxMsg(abYaesuCmd)
                    Case inYaesu757
                        inExpectedRx = 150
                        abYaesuCmd(0) = 0 : abYaesuCmd(1) = 0 : abYaesuCmd(2) = 0 : abYaesuCmd(3) = 0 : abYaesuCmd(4) = 16
                        TxMsg(abYaesuCmd)
                    Case inYaesu817, inYaesu847, inYaesu857, inYaesu897
                        ' This inner select changes only the 847's opcode, chosen by the VFO
                        ' combo; the other three models keep opcode 3.
                        Select Case cboModel.SelectedIndex
                            Case inYaesu847
                                Select Case cboVFOMode.SelectedIndex
                                    Case 0
                                        abYaesuCmd(4) = 3 'VFO-A
                                    Case 1
                                        abYaesuCmd(4) = 19 'VFO-B
                                    Case 2
                                        abYaesuCmd(4) = 35 'VFO-A/B
                                End Select
                        End Select

                        inExpectedRx = 10
                        TxMsg(abYaesuCmd)
                    Case inYaesu890, inYaesu1000
                        ' The 890 and 1000 share one command and differ only in reply length, 36
                        ' against 64 bytes.
                        If cboModel.SelectedIndex = inYaesu890 Then
                            inExpectedRx = 36
                        Else
                            inExpectedRx = 64
                        End If
                        abYaesuCmd(0) = 0 : abYaesuCmd(1) = 0 : abYaesuCmd(2) = 0 : abYaesuCmd(3) = 3 : abYaesuCmd(4) = 16
                        TxMsg(abYaesuCmd)
                End Select

            Case inKen, inElecraft
                inExpectedRx = 38
                SerialPort.StartTrigger = "IF"
                stEndTrigger = ";"
                TxMsg(abKenIF)

            Case inIcom
                SerialPort.StartTrigger = Chr(254) & Chr(254)
                stEndTrigger = Chr(253)

                ' Static, so the flag survives between calls: the first call sends the frequency
                ' query, the second the mode query, the third the frequency again, and so on.
                Static blReadMode As Boolean
                If Not blReadMode Then
                    TxMsg(abIcomFreq)
                    ' These two models give a frequency reply one byte shorter, 10 bytes against
                    ' 11.
                    If stRadioModel = "731" Or stRadioModel = "735" Then
                        inExpectedRx = 10
                    Else
                        inExpectedRx = 11
                    End If
                Else
                    TxMsg(abIcomMode)
                    inExpectedRx = 8
                End If
                blReadMode = Not blReadMode
        End Select

        ' Set to "FREQ" even when the Icom branch sent the mode query.
        stRxType = "FREQ"
        Call Wait4Rx()
    End Sub
#End Region
End Class
