' Stand-in for a WinKey CW keyer on the program's COM port, with the Bluetooth serial adapter
' (BlueRadios or Roving Networks) that may sit in front of it. There is no keyer on these
' machines: this one listens on a TCP port of this machine, and the program reaches it as COMn
' through SERIALNET_COM<n>=127.0.0.1:<port> (stubs/SerialNET). It takes the host open/close
' admin commands, the settings and the text, keys each character in Morse timing at the set
' speed, echoes it as it keys it (serial echo, mode bit &H04), reports its status bytes (busy, tune,
' paddle, XOFF) and speed-pot bytes, and prints everything it received and did. An escape
' sequence ("+++" CR or "$$$") arriving on its own puts the adapter in command mode: each line is
' then an adapter command, printed, until ATMD, ATURST, R,1 or "---" hands the link back.
' Start: Keyer.exe [port] (7002 by default); type "pot <wpm>" to turn the speed pot, "paddle"
' to press or release the paddle.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Namespace Stubs

    Public Class Keyer
        Implements IDisposable

        Private Const Morse As String = " A.- B-... C-.-. D-.. E. F..-. G--. H.... I.. J.--- K-.- L.-.. M-- N-. O--- " &
            "P.--. Q--.- R.-. S... T- U..- V...- W.-- X-..- Y-.-- Z--.. 0----- 1.---- 2..--- 3...-- 4....- " &
            "5..... 6-.... 7--... 8---.. 9----. ..-.-.- ,--..-- ?..--.. /-..-. =-...- --....- :---... " &
            "@.--.-. <.-.-. >...-.- +.-.-. '.----. (-.--. )-.--.- "".-..-. ;-.-.-. !-.-.--"

        Public ReadOnly Property Port As Integer
        Private ReadOnly lines As New List(Of String)

        Private ReadOnly listener As TcpListener
        Private ReadOnly gate As New Object
        Private stream As NetworkStream
        Private ReadOnly buffer As New List(Of String)
        Private command As New List(Of Byte)
        Private adapterLine As String
        Private stopped, hostOpen, paused, busy, tuning, paddleDown, xoff As Boolean
        Private mode, wpm As Integer, farnsworth As Integer, potMin As Integer = 5, potWpm As Integer = 20
        Private lastStatus As Integer = &HC0

        Public Sub New(Optional ByVal tcpPort As Integer = 0)
            listener = New TcpListener(IPAddress.Loopback, tcpPort)
            listener.Start()
            _Port = CType(listener.LocalEndpoint, IPEndPoint).Port
            Dim t As New Thread(AddressOf AcceptLoop) With {.IsBackground = True}
            t.Start()
            t = New Thread(AddressOf KeyLoop) With {.IsBackground = True}
            t.Start()
        End Sub

        Public Shared Sub Main(ByVal args As String())
            Dim k As New Keyer(If(args.Length > 0, Integer.Parse(args(0)), 7002))
            Console.WriteLine("WinKey stand-in on 127.0.0.1:" & k.Port & " (set SERIALNET_COM<n>=127.0.0.1:" & k.Port & ")")
            Do
                Dim line As String = Console.ReadLine()
                If line Is Nothing Then Thread.Sleep(Timeout.Infinite)
                If line.StartsWith("pot ") Then k.TurnPot(Integer.Parse(line.Substring(4)))
                If line = "paddle" Then k.Paddle(Not k.paddleDown)
            Loop
        End Sub

        Private Sub Print(ByVal line As String)
            SyncLock lines
                lines.Add(line)
            End SyncLock
            Console.WriteLine(line)
        End Sub

        ''' <summary>Every line printed so far: what was received and what was done.</summary>
        Public Function Log() As String()
            SyncLock lines
                Return lines.ToArray()
            End SyncLock
        End Function

        Public Function Printed(ByVal line As String) As Boolean
            Return Array.IndexOf(Log(), line) >= 0
        End Function

        Private Sub AcceptLoop()
            Try
                Do
                    Dim client As TcpClient = listener.AcceptTcpClient()
                    client.NoDelay = True
                    Print("port opened")
                    SyncLock gate
                        stream = client.GetStream()
                        command.Clear()
                        adapterLine = Nothing
                    End SyncLock
                    ReadLoop(client)
                    Print("port closed")
                Loop
            Catch ex As Exception When TypeOf ex Is SocketException OrElse TypeOf ex Is ObjectDisposedException
            End Try
        End Sub

        Private Sub ReadLoop(ByVal client As TcpClient)
            Dim data(4095) As Byte
            Try
                Do
                    Dim count As Integer = client.GetStream().Read(data, 0, data.Length)
                    If count <= 0 Then Exit Do
                    Dim chunk As String = Text.Encoding.GetEncoding(28591).GetString(data, 0, count)
                    SyncLock gate
                        If adapterLine Is Nothing AndAlso (chunk = "+++" & vbCr OrElse chunk = "$$$") Then
                            Print("Bluetooth adapter: command mode (" & chunk.Trim() & ")")
                            adapterLine = ""
                            Continue Do
                        End If
                        For n As Integer = 0 To count - 1
                            If adapterLine Is Nothing Then Take(data(n)) Else AdapterTake(chunk(n))
                        Next
                    End SyncLock
                Loop
            Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is ObjectDisposedException OrElse TypeOf ex Is InvalidOperationException
            End Try
            client.Close()
        End Sub

        Private Sub AdapterTake(ByVal c As Char)
            If c <> vbCr Then adapterLine &= c : Return
            Print("Bluetooth adapter command: " & adapterLine)
            Dim leave As Boolean = Array.IndexOf({"ATMD", "ATURST", "R,1", "---"}, adapterLine) >= 0
            adapterLine = If(leave, Nothing, "")
            If leave Then Print("Bluetooth adapter: data mode")
        End Sub

        ''' <summary>Takes one byte for the keyer: a command collects its parameter bytes first.</summary>
        Private Sub Take(ByVal b As Byte)
            command.Add(b)
            Dim needs As Integer
            Select Case command(0)
                ' In WinKey an admin command's sub-command can carry bytes of its own; the echo
                ' test (&H00 &H04 nn) answers by sending nn back. This stub reads every admin
                ' command as exactly two bytes, so the nn byte is taken as the start of a new
                ' command or as text, and nothing is echoed.
                Case &H0, &H1, &H2, &H6, &H9, &HB, &HD, &HE : needs = 2
                Case &H5 : needs = 4
                Case &H1B : needs = 3
                ' Any command not listed above is read here as a single byte. Real WinKey commands
                ' such as weighting (&H03) and PTT lead/tail (&H04) carry parameter bytes, and
                ' this stub reads those bytes as further commands or as text to key.
                Case Else : needs = 1
            End Select
            If command.Count < needs Then Return
            Dim c As Byte() = command.ToArray()
            command.Clear()
            Select Case c(0)
                Case &H0
                    If c(1) = 2 Or c(1) = 3 Then hostOpen = (c(1) = 2)
                    ' On host open a real WinKey answers with its firmware version byte. This stub
                    ' only records the state and prints it, and the only byte it may send
                    ' afterwards is a status byte from Report.
                    Print(If(c(1) = 2, "host open", If(c(1) = 3, "host close", "admin command " & c(1) & " (not known)")))
                Case &H1
                    Print("sidetone " & If(c(1) > 0, 4000 \ c(1) & " Hz", "off"))
                Case &H2
                    wpm = c(1)
                    Print("speed " & wpm & " WPM")
                Case &H5
                    potMin = c(1)
                    Print("speed pot " & c(1) & " to " & c(1) + c(2) & " WPM")
                Case &H6
                    paused = (c(1) = 1)
                    Print("pause " & If(paused, "on", "off"))
                Case &H8
                    If buffer.Count > 0 Then buffer.RemoveAt(buffer.Count - 1)
                    Print("backspace")
                Case &H9
                    Print("pin config &H" & Hex(c(1)))
                Case &HA
                    buffer.Clear()
                    Print("clear buffer")
                Case &HB
                    tuning = (c(1) = 1)
                    Print("tune " & If(tuning, "on (key down)", "off"))
                Case &HD
                    farnsworth = c(1)
                    Print("Farnsworth " & farnsworth & " WPM")
                Case &HE
                    mode = c(1)
                    Print("mode &H" & Hex(mode))
                Case &H1B
                    Queue(ChrW(c(1)) & ChrW(c(2)), "merged ")
                Case Is >= &H20
                    Queue(ChrW(c(0)), "")
                Case Else
                    ' Requests that WinKey answers get no reply here. Request status (&H15) gets
                    ' no status byte of its own, since Report sends one only when a bit has
                    ' changed. Get speed pot (&H07) gets no pot byte.
                    Print("command &H" & Hex(c(0)) & " (not known)")
            End Select
            Report()
            Monitor.PulseAll(gate)
        End Sub

        Private Sub Queue(ByVal chars As String, ByVal kind As String)
            If Not hostOpen Then Print("text """ & chars & """ ignored: host closed") : Return
            buffer.Add(chars)
            Print(kind & "text """ & chars & """")
        End Sub

        ''' <summary>Sends the status byte when a bit in it has changed (call inside gate).</summary>
        Private Sub Report()
            xoff = buffer.Count > 85 OrElse (xoff AndAlso buffer.Count > 42)
            Dim status As Integer = &HC0 Or If(xoff, 1, 0) Or If(paddleDown, 2, 0) Or If(busy, 4, 0) Or If(tuning, 8, 0)
            If status = lastStatus Then Return
            lastStatus = status
            Send(CByte(status), "status &H" & Hex(status))
        End Sub

        Private Sub Send(ByVal b As Byte, ByVal what As String)
            Try
                If stream IsNot Nothing Then stream.Write({b}, 0, 1)
                Print("sent " & what)
            Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is ObjectDisposedException
            End Try
        End Sub

        ''' <summary>Keys the buffer, one character (or merged pair) at a time.</summary>
        Private Sub KeyLoop()
            Do
                Dim chars As String, dit, elementDit, gaps As Integer, units As Integer = 0
                SyncLock gate
                    Do While buffer.Count = 0 OrElse paused OrElse tuning
                        If stopped Then Return
                        busy = False
                        Report()
                        Monitor.Wait(gate)
                    Loop
                    chars = buffer(0)
                    buffer.RemoveAt(0)
                    busy = True
                    Report()
                    Dim speed As Integer = If(wpm > 0, wpm, potWpm)
                    dit = 1200 \ speed
                    elementDit = 1200 \ Math.Max(speed, farnsworth)
                    gaps = If(chars = " ", 4, 3)
                    For Each ch As Char In chars
                        Dim at As Integer = Morse.IndexOf(" " & ch, StringComparison.Ordinal)
                        If at < 0 Then Continue For
                        at += 2
                        Do While at < Morse.Length AndAlso Morse(at) <> " "c
                            units += If(Morse(at) = "-"c, 4, 2)
                            at += 1
                        Loop
                    Next
                    If (mode And 4) <> 0 Then
                        For Each ch As Char In chars
                            Send(CByte(AscW(ch)), "echo " & ch)
                        Next
                    End If
                    Print("keyed """ & chars & """ at " & speed & " WPM")
                End SyncLock
                Thread.Sleep(units * elementDit + gaps * dit)
            Loop
        End Sub

        ''' <summary>The speed pot turned to wpm: reported as 80 + (wpm - minimum).</summary>
        Public Sub TurnPot(ByVal newWpm As Integer)
            SyncLock gate
                potWpm = newWpm
                Send(CByte(&H80 Or ((newWpm - potMin) And &H3F)), "speed pot " & newWpm & " WPM")
            End SyncLock
        End Sub

        Public Sub Paddle(ByVal down As Boolean)
            SyncLock gate
                paddleDown = down
                Print("paddle " & If(down, "pressed", "released"))
                Report()
            End SyncLock
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            SyncLock gate
                stopped = True
                Monitor.PulseAll(gate)
                If stream IsNot Nothing Then stream.Close()
            End SyncLock
            listener.Stop()
        End Sub
    End Class

End Namespace
