' Stand-in for the radio transceiver the program controls: a Yaesu FT-100, FT-757, FT-817, FT-847,
' FT-857, FT-890, FT-897 or FT-1000, an Icom CI-V radio, a Kenwood or an Elecraft K2. There is no
' radio on these machines: this one listens on a TCP port of this machine, where the SerialNET
' stand-in (SERIALNET_COM<n>=127.0.0.1:<port>) and the program's TCP link reach it, one connection
' after another. It keeps a radio's state, applies the set commands it receives and answers the
' read commands with the frames the program reads, in one write, without echoing them.
'     mono Radio.exe <Yaesu|Icom|Kenwood|Elecraft> <model> [port, 7001 by default]
' model is the Yaesu model (FT-817), the Icom CI-V address in hex (58) or the Kenwood/Elecraft ID
' (019). It prints one line for each command received and what it did; a typed line "s <level>"
' sets the S-meter level (in the radio's own scale), "open" or "closed" the squelch.
Imports System.Globalization
Imports System.IO
Imports System.Net
Imports System.Net.Sockets
Imports System.Text
Imports System.Threading

Namespace RadioStandIn

    Public Module Program
        Public Sub Main(ByVal args As String())
            If args.Length < 2 Then
                Console.WriteLine("usage: Radio.exe <Yaesu|Icom|Kenwood|Elecraft> <model|CI-V address|ID> [port]")
                Return
            End If
            Using radio As New Radio(args(0), args(1), If(args.Length > 2, Integer.Parse(args(2)), 7001))
                AddHandler radio.Logged, AddressOf Console.WriteLine
                Console.WriteLine(radio.Maker & " " & radio.Model & " on 127.0.0.1:" & radio.Port & "; type s <level>, open, closed or quit")
                Do
                    Dim line As String = Console.ReadLine()
                    If line Is Nothing OrElse line.Trim() = "quit" Then Exit Do
                    Dim level As Integer
                    If line.StartsWith("s ") AndAlso Integer.TryParse(line.Substring(2), level) Then
                        radio.SMeter = level
                    ElseIf line.Trim() = "open" OrElse line.Trim() = "closed" Then
                        radio.SquelchOpen = line.Trim() = "open"
                    End If
                    Console.WriteLine("S-meter " & radio.SMeter & ", squelch " & If(radio.SquelchOpen, "open", "closed"))
                Loop
            End Using
        End Sub
    End Module

    ''' <summary>A radio of one maker and model serving the program on a loopback TCP port (0 = any
    ''' free port, see Port). Frequencies are in Hz, modes, S-meter and tones in the radio's own codes.</summary>
    Public Class Radio
        Implements IDisposable

        Public ReadOnly Property Maker As String
        Public ReadOnly Property Model As String
        Public ReadOnly Property Port As Integer
        ''' <summary>Milliseconds the radio takes to answer, as a radio on a serial line does.</summary>
        Public Property AnswerDelay As Integer = 10
        Public Property SMeter As Integer
        Public Property SquelchOpen As Boolean
        Public Property Ptt As Boolean
        ''' <summary>off, tone, tsql or dcs; Tone holds the tone (88.5), DCS code (023) or tone index (14).</summary>
        Public Property ToneMode As String = "off"
        Public Property Tone As String = ""
        Public Property OffsetHz As Long
        Public Property Shift As String = "simplex"
        ''' <summary>A or B; SAT while the FT-847 is in satellite mode.</summary>
        Public Property Vfo As String = "A"
        Public Property CatOn As Boolean = True
        ''' <summary>Raised with each line logged: a command received and what it did.</summary>
        Public Event Logged(ByVal line As String)

        ''' <summary>Frequency and mode of each VFO: 0 is the one in use; the FT-847 keeps its
        ''' satellite RX and TX VFOs in 1 and 2.</summary>
        Public ReadOnly FrequencyHz As Long() = {14250000, 14250000, 14250000}
        Public ReadOnly Mode As Integer() = {1, 1, 1}

        Private Shared ReadOnly Shifts As String() = {"simplex", "minus", "plus"}
        Private Shared ReadOnly ToneModes As String() = {"off", "tone", "tsql", "dcs"}
        Private ReadOnly lines As New List(Of String)
        Private ReadOnly listener As TcpListener
        Private link As TcpClient

        Public Sub New(ByVal maker As String, ByVal model As String, Optional ByVal port As Integer = 0)
            Me.Maker = maker
            Me.Model = model
            If Ascii() Then Mode(0) = 2 ' USB
            listener = New TcpListener(IPAddress.Loopback, port)
            listener.Start()
            _Port = CType(listener.LocalEndpoint, IPEndPoint).Port
            Dim server As New Thread(AddressOf Serve) With {.IsBackground = True}
            server.Start()
        End Sub

        ''' <summary>The lines logged so far: "link opened", each command with what it did, "link closed".</summary>
        Public ReadOnly Property Log As String()
            Get
                SyncLock lines
                    Return lines.ToArray()
                End SyncLock
            End Get
        End Property

        ''' <summary>Drops the link from the radio's end, as a cable pulled out does.</summary>
        Public Sub DropLink()
            Dim c As TcpClient = link
            If c Is Nothing Then Return
            Try
                c.Client.Shutdown(SocketShutdown.Both)
            Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
            End Try
            c.Close()
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            listener.Stop()
            DropLink()
        End Sub

        Private Function Ascii() As Boolean
            Return Maker = "Kenwood" OrElse Maker = "Elecraft"
        End Function

        Private Sub Note(ByVal line As String)
            SyncLock lines
                lines.Add(line)
            End SyncLock
            RaiseEvent Logged(line)
        End Sub

        Private Sub Serve()
            Do
                Dim c As TcpClient
                Try
                    c = listener.AcceptTcpClient()
                Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
                    Return
                End Try
                c.NoDelay = True
                link = c
                Note("link opened")
                Dim pending As New List(Of Byte)
                Dim buffer(4095) As Byte
                Try
                    Dim s As NetworkStream = c.GetStream()
                    Do
                        Dim count As Integer = s.Read(buffer, 0, buffer.Length)
                        If count <= 0 Then Exit Do
                        pending.AddRange(buffer.Take(count))
                        Dim frame As Byte() = NextFrame(pending)
                        Do While frame IsNot Nothing
                            Dim reply As Byte() = Handle(frame)
                            If reply IsNot Nothing Then
                                Thread.Sleep(AnswerDelay)
                                s.Write(reply, 0, reply.Length)
                            End If
                            frame = NextFrame(pending)
                        Loop
                    Loop
                Catch ex As Exception When TypeOf ex Is IOException OrElse TypeOf ex Is ObjectDisposedException
                End Try
                c.Close()
                link = Nothing
                Note("link closed")
            Loop
        End Sub

        ' A Yaesu command is 5 bytes, an Icom frame ends with FD, a Kenwood or Elecraft one with ";".
        Private Function NextFrame(ByVal pending As List(Of Byte)) As Byte()
            Dim length As Integer
            If PttLine(pending) Then
                length = 6
            ElseIf Maker = "Yaesu" Then
                length = If(pending.Count >= 5, 5, 0)
            ElseIf Maker = "Icom" Then
                length = pending.IndexOf(&HFD) + 1
            Else
                length = pending.IndexOf(AscW(";"c)) + 1
            End If
            If length = 0 Then Return Nothing
            Dim frame As Byte() = pending.GetRange(0, length).ToArray()
            pending.RemoveRange(0, length)
            Return frame
        End Function

        Private Function Handle(ByVal frame As Byte()) As Byte()
            Dim what As String = ""
            Dim reply As Byte() = Nothing
            Try
                If PttLine(frame) Then
                    Ptt = frame(5) = AscW("1"c) : what = "PTT line " & Ptt
                ElseIf Maker = "Yaesu" Then
                    reply = Yaesu(frame, what)
                ElseIf Maker = "Icom" Then
                    reply = Icom(frame, what)
                Else
                    reply = Kenwood(Shown(frame), what)
                End If
            Catch ex As Exception When TypeOf ex Is IndexOutOfRangeException OrElse TypeOf ex Is FormatException OrElse TypeOf ex Is OverflowException
                what = "not understood"
            End Try
            Note(Shown(frame) & ": " & what & If(reply Is Nothing, "", " -> " & Shown(reply)))
            Return reply
        End Function

        ' ESC ESC "ATH1" or "ATH0": the PTT line, as the program keys it over its TCP link.
        Private Shared Function PttLine(ByVal bytes As IList(Of Byte)) As Boolean
            Return bytes.Count >= 6 AndAlso bytes(0) = &H1B AndAlso bytes(1) = &H1B AndAlso bytes(2) = &H41 AndAlso bytes(3) = &H54 AndAlso bytes(4) = &H48
        End Function

        Private Function Shown(ByVal bytes As Byte()) As String
            If Ascii() Then Return Encoding.ASCII.GetString(bytes)
            Return BitConverter.ToString(bytes).Replace("-", " ")
        End Function

        Private Function Yaesu(ByVal f As Byte(), ByRef what As String) As Byte()
            Dim op As Integer = f(4)
            Dim slot As Integer = 0
            If Model = "FT-847" AndAlso op < &H30 AndAlso Array.IndexOf({1, 3, 7, &HA, &HB, &HC}, op And &HF) >= 0 Then
                slot = op \ 16 : op = op And &HF
            End If
            If Array.IndexOf({"FT-817", "FT-847", "FT-857", "FT-897"}, Model) >= 0 Then
                Select Case op
                    Case &H1 : FrequencyHz(slot) = FromBcd(f.Take(4)) * 10 : what = "frequency " & FrequencyHz(slot) & " Hz"
                    Case &H3 : what = "read frequency and mode" : Return ToBcd(FrequencyHz(slot) \ 10, 4).Concat({CByte(Mode(slot))}).ToArray()
                    Case &H7 : Mode(slot) = f(0) : what = "mode " & f(0)
                    Case &H8, &H88 : Ptt = op = &H8 : what = "PTT " & Ptt
                    Case &H9 : Shift = If(f(0) = &H9, "minus", If(f(0) = &H49, "plus", "simplex")) : what = "shift " & Shift
                    Case &HA : ToneMode = If(f(0) = &H4A, "tone", If(f(0) = &H2A, "tsql", If(f(0) = &HA, "dcs", "off"))) : what = "tone mode " & ToneMode
                    Case &HB : Tone = If(Model = "FT-847", CStr(f(0)), ToneText(f(0), f(1))) : what = "tone " & Tone
                    Case &HC : Tone = FromBcd(f.Take(2)).ToString("000") : what = "DCS code " & Tone
                    Case &HF9 : OffsetHz = FromBcd(f.Take(4)) * If(Model = "FT-847", 100, 10) : what = "offset " & OffsetHz & " Hz"
                    Case &HE7 : what = "read S-meter" : Return {CByte((SMeter And &H7F) Or If(SquelchOpen, 0, &H80))}
                    Case &H0, &H80 : CatOn = op = 0 : what = "CAT " & If(CatOn, "on", "off")
                    Case &H4E, &H8E : Vfo = If(op = &H4E, "SAT", "A") : what = "VFO " & Vfo
                    Case Else : what = "not known, no change"
                End Select
                Return Nothing
            End If
            Select Case op
                Case &HA : FrequencyHz(0) = FromBcd(f.Take(4).Reverse()) * 10 : what = "frequency " & FrequencyHz(0) & " Hz"
                Case &HC : Mode(0) = f(0) : what = "mode " & f(0)
                Case &HF : Ptt = f(0) = 1 : what = "PTT " & Ptt
                Case &H5 : Vfo = If(f(3) = 0, "A", "B") : what = "VFO " & Vfo
                Case &HE : what = "pacing " & f(0) & ", no change"
                Case &H90, &H91 : Tone = CStr(f(0)) : what = If(op = &H90, "tone ", "DCS code ") & Tone
                Case &H92 : ToneMode = ToneModes(f(0)) : what = "tone mode " & ToneMode
                Case &H84 : Shift = Shifts(f(3)) : what = "shift " & Shift
                Case &HF9 : OffsetHz = FromBcd(f.Take(4).Reverse()) * 100 : what = "offset " & OffsetHz & " Hz"
                Case &HF7
                    what = "read S-meter"
                    Dim meter(If(Model = "FT-100", 8, 4)) As Byte
                    meter(If(Model = "FT-100", 3, 0)) = CByte(SMeter)
                    Return meter
                Case &H10
                    If Model = "FT-757" AndAlso f(0) = 1 Then what = "read S-meter" : Return {CByte(SMeter)}
                    what = "read status"
                    Return Status()
                Case Else : what = "not known, no change"
            End Select
            Return Nothing
        End Function

        ' The status block of the older Yaesu models, as long as the program reads it.
        Private Function Status() As Byte()
            Dim r As Byte()
            Select Case Model
                Case "FT-100"
                    r = New Byte(31) {} : Binary(CLng(FrequencyHz(0) * 0.8), 4).CopyTo(r, 1) : r(5) = CByte(Mode(0))
                Case "FT-757"
                    r = New Byte(74) {} : ToBcd(FrequencyHz(0) \ 10, 4).Reverse().ToArray().CopyTo(r, 5) : r(9) = CByte(Mode(0))
                Case "FT-890"
                    r = New Byte(17) {} : Binary(FrequencyHz(0) \ 10, 3).CopyTo(r, 1) : r(6) = CByte(Mode(0)) : r(7) = CByte(Val(Tone))
                Case Else ' FT-1000
                    r = New Byte(31) {} : Binary(CLng(FrequencyHz(0) * 1.6), 4).CopyTo(r, 1) : r(7) = CByte(Mode(0))
            End Select
            Return r
        End Function

        Private Function Icom(ByVal f As Byte(), ByRef what As String) As Byte()
            Dim address As Byte = Convert.ToByte(Model, 16)
            If f.Length < 6 OrElse f(0) <> &HFE OrElse f(1) <> &HFE OrElse f(2) <> address Then what = "not for this radio" : Return Nothing
            Dim d As Byte() = f.Skip(4).Take(f.Length - 5).ToArray() ' command, sub-command, data
            Dim answer As Byte() = {&HFB}
            Select Case d(0)
                Case &H3 : what = "read frequency" : answer = New Byte() {3}.Concat(ToBcd(FrequencyHz(0), If(address = 4, 4, 5)).Reverse()).ToArray()
                Case &H4 : what = "read mode" : answer = {4, CByte(Mode(0)), 1}
                Case &H5 : FrequencyHz(0) = FromBcd(d.Skip(1).Reverse()) : what = "frequency " & FrequencyHz(0) & " Hz"
                Case &H6 : Mode(0) = d(1) : what = "mode " & d(1)
                Case &H15
                    If d(1) = 1 Then
                        what = "read squelch" : answer = {&H15, 1, CByte(If(SquelchOpen, 1, 0))}
                    Else
                        what = "read S-meter" : answer = {&H15, 2, ToBcd(SMeter \ 100, 1)(0), ToBcd(SMeter Mod 100, 1)(0)}
                    End If
                Case &H19 : what = "read model" : answer = {&H19, address}
                Case &HF : Shift = Shifts(d(1) - &H10) : what = "shift " & Shift
                Case &HD : OffsetHz = FromBcd(d.Skip(1).Reverse()) * 10 : what = "offset " & OffsetHz & " Hz"
                Case &H1B : Tone = ToneText(d(2), d(3)) : what = If(d(1) = 0, "tone ", "TSQL tone ") & Tone
                Case &H16
                    Dim kind As String = If(d(1) = &H42, "tone", "tsql")
                    If d(2) = 1 Then ToneMode = kind Else If ToneMode = kind Then ToneMode = "off"
                    what = "tone mode " & ToneMode
                Case &H1C : Ptt = d(2) = 1 : what = "PTT " & Ptt
                Case Else : answer = {&HFA} : what = "not known, no change"
            End Select
            Return New Byte() {&HFE, &HFE, &HE0, address}.Concat(answer).Concat({CByte(&HFD)}).ToArray()
        End Function

        Private Function Kenwood(ByVal command As String, ByRef what As String) As Byte()
            Dim name As String = Left(command, 2)
            Dim arg As String = Mid(command, 3).TrimEnd(";"c)
            Dim answer As String = Nothing
            Select Case name
                Case "IF"
                    what = "read status"
                    answer = "IF" & FrequencyHz(0).ToString("00000000000") & "0000+0000000000" & If(Ptt, "1", "0") & Mode(0) &
                        "000" & If(ToneMode = "tone", "1", "0") & Val(Tone).ToString("00") & "0"
                Case "FA"
                    If arg = "" Then what = "read frequency" : answer = "FA" & FrequencyHz(0).ToString("00000000000") Else FrequencyHz(0) = Long.Parse(arg) : what = "frequency " & FrequencyHz(0) & " Hz"
                Case "MD"
                    If arg = "" Then what = "read mode" : answer = "MD" & Mode(0) Else Mode(0) = Integer.Parse(arg) : what = "mode " & arg
                Case "SM" : what = "read S-meter" : answer = "SM" & arg & SMeter.ToString("0000")
                Case "ID" : what = "read ID" : answer = "ID" & Model
                Case "TN" : Tone = CStr(Integer.Parse(arg)) : what = "tone " & Tone
                Case "TO" : ToneMode = If(arg = "1", "tone", "off") : what = "tone mode " & ToneMode
                Case "TX", "RX" : Ptt = name = "TX" : what = "PTT " & Ptt
                Case Else : what = "not known" : answer = "?"
            End Select
            Return If(answer Is Nothing, Nothing, Encoding.ASCII.GetBytes(answer & ";"))
        End Function

        ' Packed BCD, two digits a byte, most significant first.
        Private Shared Function ToBcd(ByVal value As Long, ByVal count As Integer) As Byte()
            Dim digits As String = value.ToString().PadLeft(count * 2, "0"c)
            Return Enumerable.Range(0, count).Select(Function(n) Convert.ToByte(digits.Substring(n * 2, 2), 16)).ToArray()
        End Function

        Private Shared Function FromBcd(ByVal bytes As IEnumerable(Of Byte)) As Long
            Return Long.Parse(String.Concat(bytes.Select(Function(b) b.ToString("X2"))))
        End Function

        ' A CTCSS tone as two BCD bytes: 08 85 is 88.5 Hz.
        Private Shared Function ToneText(ByVal high As Byte, ByVal low As Byte) As String
            Return (FromBcd({high, low}) / 10).ToString("0.0", CultureInfo.InvariantCulture)
        End Function

        ' A binary number, most significant byte first.
        Private Shared Function Binary(ByVal value As Long, ByVal count As Integer) As Byte()
            Return Enumerable.Range(0, count).Select(Function(n) CByte((value >> (8 * (count - 1 - n))) And &HFF)).ToArray()
        End Function
    End Class

End Namespace
