' Stand-in for the SerialNET serial-port library, with the members the program uses. There is no
' serial hardware on these machines: port COMn is reached over TCP at the address given in the
' environment variable SERIALNET_COM<n> ("host:port"); with no such variable the port does not
' open. Bytes travel as they are; one character of a String stands for one byte.
Imports System.Net.Sockets
Imports System.Threading

Namespace SerialNET

    Public Enum Parity
        Parity_None
    End Enum

    Public Enum StopBits
        StopBits_One
    End Enum

    Public Enum Handshake
        HANDSHAKE_NONE
    End Enum

    ''' <summary>The library's licence holder; the key is only kept.</summary>
    Public Class License
        Public Property LicenseKey As String
    End Class

    Public Class Port
        Implements IDisposable

        ' Line settings are only kept: a TCP link has no baud rate or handshake, and the
        ' program frames the replies itself.
        Public Property ComPort As Integer = 1
        Public Property BaudRate As Integer = 9600
        Public Property ByteSize As Integer = 8
        Public Property Parity As Parity
        Public Property StopBits As StopBits
        Public Property BufferSize As Integer
        Public Property DTR As Boolean
        Public Property RTS As Boolean
        Public Property Handshake As Handshake
        Public Property StartTrigger As String = ""
        Public Property EndTrigger As String = ""

        ''' <summary>Raised on the reader thread with each chunk received.</summary>
        Public Event OnRead(ByVal Data As String)
        ''' <summary>Raised when an open link is dropped by the far end.</summary>
        Public Event OnForceClose(ByVal ErrorCode As Integer)

        Private client As TcpClient
        Private stream As NetworkStream

        Public Property Enabled As Boolean
            Get
                Return client IsNot Nothing
            End Get
            Set(ByVal value As Boolean)
                If value = Enabled Then Return
                If value Then Open() Else Close()
            End Set
        End Property

        Private Sub Open()
            Dim address As String = Environment.GetEnvironmentVariable("SERIALNET_COM" & ComPort)
            If String.IsNullOrEmpty(address) Then Throw New InvalidOperationException("COM" & ComPort & " does not exist")
            Dim colon As Integer = address.LastIndexOf(":"c)
            Dim tcp As New TcpClient()
            tcp.NoDelay = True
            tcp.Connect(address.Substring(0, colon), Integer.Parse(address.Substring(colon + 1)))
            client = tcp
            stream = tcp.GetStream()
            Dim reader As New Thread(AddressOf ReadLoop)
            reader.IsBackground = True
            reader.Start(tcp)
        End Sub

        Private Sub Close()
            Dim tcp As TcpClient = client
            client = Nothing
            stream = Nothing
            If tcp IsNot Nothing Then tcp.Close()
        End Sub

        Private Sub ReadLoop(ByVal state As Object)
            Dim tcp As TcpClient = DirectCast(state, TcpClient)
            Dim buffer(4095) As Byte
            Dim count As Integer
            Try
                Dim s As NetworkStream = tcp.GetStream()
                Do
                    count = s.Read(buffer, 0, buffer.Length)
                    If count <= 0 Then Exit Do
                    Dim chunk(count - 1) As Byte
                    Array.Copy(buffer, chunk, count)
                    Try
                        RaiseEvent OnRead(ByteArrayToString(chunk))
                    Catch ex As Exception
                        ' A fault in the program's handler loses this chunk, not the link.
                    End Try
                Loop
            Catch ex As Exception When TypeOf ex Is IO.IOException OrElse TypeOf ex Is ObjectDisposedException
            End Try
            ' Closed here, not by the program: the far end went away.
            If client Is tcp Then
                Close()
                RaiseEvent OnForceClose(0)
            End If
        End Sub

        Public Sub Write(ByVal Data As String)
            If stream Is Nothing Then Throw New InvalidOperationException("COM" & ComPort & " is not open")
            Dim bytes As Byte() = StringToByteArray(Data)
            stream.Write(bytes, 0, bytes.Length)
        End Sub

        ''' <summary>Input is handed on as it arrives and output is written at once, so no
        ''' buffer is left to clear.</summary>
        Public Sub Purge(ByVal rx As Boolean, ByVal tx As Boolean)
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Close()
        End Sub

        Public Shared Function StringToByteArray(ByVal s As String) As Byte()
            Dim bytes(s.Length - 1) As Byte
            For n As Integer = 0 To s.Length - 1
                bytes(n) = CByte(AscW(s(n)) And &HFF)
            Next
            Return bytes
        End Function

        Public Shared Function ByteArrayToString(ByVal b As Byte()) As String
            Dim chars(b.Length - 1) As Char
            For n As Integer = 0 To b.Length - 1
                chars(n) = ChrW(b(n))
            Next
            Return New String(chars)
        End Function
    End Class

End Namespace
