' Stand-in for the callsign lookup web site the program asks (http://www.qrz.com/db/<CALL>, fixed
' in its code), which is not reached from these machines. It is a small web server on a TCP port
' of this machine that the program reaches as its web proxy: the environment variable
' http_proxy=http://127.0.0.1:<port> in the program's run (Mono honours it). It answers
' GET /db/<CALL> (also in the proxy form GET http://host/db/<CALL>) from a data file it is given,
' one call a line: CALL|name|address line 1|address line 2|address line 3. A call in the file gets
' a page with the call, "Mailing(", the name and the three address lines, one a line, then
' "<p style="; any other call a page saying it is not in our database.
' Start: CallLookup.exe <data file> [port] (8080 when none).
Imports System.IO
Imports System.Net
Imports System.Net.Sockets

Public Class CallLookupServer
    Inherits StandInServer

    Private ReadOnly calls As New Dictionary(Of String, String())

    Public Shared Sub Main(ByVal args As String())
        Run(New CallLookupServer(args(0), If(args.Length > 1, CInt(args(1)), 8080)), "Callsign lookup")
    End Sub

    ''' <summary>Reads the calls from dataFile and listens on port (0: a free port, see Port).</summary>
    Public Sub New(ByVal dataFile As String, ByVal port As Integer)
        MyBase.New(port)
        For Each line As String In File.ReadAllLines(dataFile)
            Dim field As String() = line.Split("|"c)
            If field.Length = 5 Then calls(field(0).Trim().ToUpperInvariant()) = field
        Next
    End Sub

    ''' <summary>Reads one request and answers it with a page.</summary>
    Protected Overrides Sub Serve(ByVal client As TcpClient)
        Using client
            Try
                Dim reader As New StreamReader(client.GetStream(), Text.Encoding.ASCII)
                Dim request As String() = Convert.ToString(reader.ReadLine()).Split(" "c)
                Do While Convert.ToString(reader.ReadLine()) <> ""
                Loop
                Dim target As String = If(request.Length > 1, request(1), "")
                If target.StartsWith("http://", StringComparison.OrdinalIgnoreCase) Then target = New Uri(target).AbsolutePath
                Dim status As String = "200 OK", page As String
                If request(0) <> "GET" OrElse Not target.StartsWith("/db/", StringComparison.OrdinalIgnoreCase) Then
                    status = "404 Not Found"
                    page = "<html><body>Not found</body></html>"
                Else
                    Dim callsign As String = Uri.UnescapeDataString(target.Substring(4)).ToUpperInvariant()
                    Dim found As String() = Nothing
                    If calls.TryGetValue(callsign, found) Then
                        page = "<html><head><title>" & callsign & "</title></head><body>" & vbLf &
                            "<h1>" & callsign & "</h1>" & vbLf & "<p><b>Mailing(address):</b>" & vbLf &
                            String.Concat(found.Skip(1).Select(Function(f) "<p>" & WebUtility.HtmlEncode(f.Trim()) & "</p>" & vbLf)) &
                            "<p style=""font-size:small"">Callsign lookup stand-in</p>" & vbLf & "</body></html>"
                    Else
                        page = "<html><body><p>" & WebUtility.HtmlEncode(callsign) & " is not in our database.</p></body></html>"
                    End If
                End If
                Dim body As Byte() = Text.Encoding.UTF8.GetBytes(page)
                Dim head As Byte() = Text.Encoding.ASCII.GetBytes("HTTP/1.0 " & status & vbCrLf &
                    "Content-Type: text/html; charset=utf-8" & vbCrLf & "Content-Length: " & body.Length & vbCrLf &
                    "Connection: close" & vbCrLf & vbCrLf)
                client.GetStream().Write(head, 0, head.Length)
                client.GetStream().Write(body, 0, body.Length)
            Catch ex As IOException
            End Try
        End Using
    End Sub
End Class
