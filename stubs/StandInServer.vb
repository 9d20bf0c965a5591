' Shared by the stand-in servers in stubs/ (each project links this file): a listener on a TCP
' port of this machine that hands each connection to Serve, on a thread of its own.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

Public MustInherit Class StandInServer
    Implements IDisposable

    Private ReadOnly listener As TcpListener

    ''' <summary>Listens on port (0: a free port, see Port).</summary>
    Protected Sub New(ByVal port As Integer)
        listener = New TcpListener(IPAddress.Loopback, port)
        listener.Start()
        Call New Thread(AddressOf Accept) With {.IsBackground = True}.Start()
    End Sub

    Public ReadOnly Property Port As Integer
        Get
            Return CType(listener.LocalEndpoint, IPEndPoint).Port
        End Get
    End Property

    Protected MustOverride Sub Serve(ByVal client As TcpClient)

    Private Sub Accept()
        Try
            Do
                Dim client As TcpClient = listener.AcceptTcpClient()
                Call New Thread(Sub() Serve(client)) With {.IsBackground = True}.Start()
            Loop
        Catch ex As SocketException
        Catch ex As ObjectDisposedException
        End Try
    End Sub

    ''' <summary>Runs a server started by hand until Enter (for good with no console input).</summary>
    Protected Shared Sub Run(ByVal server As StandInServer, ByVal name As String)
        Using server
            Console.WriteLine(name & " stand-in on 127.0.0.1:" & server.Port & "; Enter ends it.")
            If Console.ReadLine() Is Nothing Then Thread.Sleep(Timeout.Infinite)
        End Using
    End Sub

    Public Overridable Sub Dispose() Implements IDisposable.Dispose
        listener.Stop()
    End Sub
End Class
