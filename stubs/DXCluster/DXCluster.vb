' Stand-in for a DX cluster (a telnet server of DX spots), which is not on these machines. It
' listens on a TCP port of this machine, asks each user who connects for a callsign, relays every
' "DX <kHz> <call> <comment>" a user sends as a spot line "DX de <spotter>: <kHz> <call> <comment>
' <hhmm>Z" (the frequency ending at column 24) to every logged-in user, lists the earlier spots,
' newest first, on SHOW/FDX, and ends a session on BYE. Spots come only from what users send.
' Start: DXCluster.exe [port] (7300 when none); the program reaches it through the address
' "127.0.0.1:<port>" added on its DX tab (address menu, Add).
Imports System.Globalization
Imports System.IO
Imports System.Net.Sockets

Public Class DXClusterServer
    Inherits StandInServer

    ' The logged-in users; also the lock that keeps each write whole.
    Private ReadOnly users As New List(Of StreamWriter)
    Private ReadOnly spots As New List(Of String)

    Public Shared Sub Main(ByVal args As String())
        Run(New DXClusterServer(If(args.Length > 0, CInt(args(0)), 7300)), "DX cluster")
    End Sub

    Public Sub New(ByVal port As Integer)
        MyBase.New(port)
    End Sub

    ''' <summary>One user's session: the login, then one command a line.</summary>
    Protected Overrides Sub Serve(ByVal client As TcpClient)
        Dim reader As New StreamReader(client.GetStream(), Text.Encoding.ASCII)
        Dim writer As New StreamWriter(client.GetStream(), Text.Encoding.ASCII) With {.AutoFlush = True}
        Try
            Dim callsign As String = ""
            Do While callsign = ""
                Send(writer, "Please enter your call: ")
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Try
                callsign = line.Trim().ToUpperInvariant()
            Loop
            Send(writer, "Hello " & callsign & ", this is the DX cluster." & vbCrLf)
            SyncLock users
                users.Add(writer)
            End SyncLock
            Do
                Dim line As String = reader.ReadLine()
                If line Is Nothing Then Exit Do
                Dim word As String() = line.Trim().Split(New Char() {" "c}, 4, StringSplitOptions.RemoveEmptyEntries)
                If word.Length = 0 Then Continue Do
                Dim kHz As Double
                Select Case word(0).ToUpperInvariant()
                    Case "DX"
                        If word.Length < 3 OrElse Not Double.TryParse(word(1), NumberStyles.Float, CultureInfo.InvariantCulture, kHz) Then
                            Send(writer, "Usage: DX <kHz> <call> <comment>" & vbCrLf)
                        Else
                            Spot(callsign, kHz, word(2).ToUpperInvariant(), If(word.Length > 3, word(3).Trim(), ""))
                        End If
                    Case "SHOW/FDX"
                        SyncLock users
                            Send(writer, String.Concat(Enumerable.Reverse(spots).Select(Function(s) s & vbCrLf)))
                        End SyncLock
                    Case "BYE"
                        Send(writer, "73 de the DX cluster." & vbCrLf)
                        Exit Do
                    Case Else
                        Send(writer, "Unknown command: " & word(0) & vbCrLf)
                End Select
            Loop
        Catch ex As IOException
        Catch ex As ObjectDisposedException
        Finally
            SyncLock users
                users.Remove(writer)
            End SyncLock
            client.Close()
        End Try
    End Sub

    ''' <summary>Keeps the spot and sends it to every logged-in user.</summary>
    Private Sub Spot(ByVal spotter As String, ByVal kHz As Double, ByVal dx As String, ByVal comment As String)
        Dim line As String = ("DX de " & spotter & ":").PadRight(16) & kHz.ToString("0.0", CultureInfo.InvariantCulture).PadLeft(8) &
            "  " & dx.PadRight(12) & " " & comment.PadRight(30) & " " & Date.UtcNow.ToString("HHmm") & "Z"
        SyncLock users
            spots.Add(line)
            For Each user As StreamWriter In users.ToArray()
                Try
                    Send(user, line & vbCrLf)
                Catch ex As IOException
                    users.Remove(user)
                Catch ex As ObjectDisposedException
                    users.Remove(user)
                End Try
            Next
        End SyncLock
    End Sub

    ''' <summary>Sends text to one user in one write, never inside another write.</summary>
    Private Sub Send(ByVal user As StreamWriter, ByVal text As String)
        SyncLock users
            user.Write(text)
        End SyncLock
    End Sub

    Public Overrides Sub Dispose()
        MyBase.Dispose()
        SyncLock users
            For Each user As StreamWriter In users.ToArray()
                user.BaseStream.Close()
            Next
        End SyncLock
    End Sub
End Class
