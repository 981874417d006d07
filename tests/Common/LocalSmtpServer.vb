' Runs a minimal SMTP responder on a loopback port the OS picks. A background thread serves one
' client at a time, answers each command line, and records every line it receives. Dispose stops
' the listener, which ends the accept loop.
Imports System.Net
Imports System.Net.Sockets
Imports System.Threading

''' <summary>A small SMTP server on 127.0.0.1 (a free port) for tests: accepts every mail and keeps each session's lines.</summary>
Public Class LocalSmtpServer
    Implements IDisposable

    Public ReadOnly Sessions As New List(Of String)
    Public ReadOnly Port As Integer
    Private ReadOnly poListener As New TcpListener(IPAddress.Loopback, 0)

    Public Sub New()
        poListener.Start()
        ' Port 0 asked the OS for a free port, and the real one can be read only after Start has
        ' bound the socket.
        Port = CType(poListener.LocalEndpoint, IPEndPoint).Port
        Dim t As New Thread(AddressOf Serve) With {.IsBackground = True}
        t.Start()
    End Sub

    Private Sub Serve()
        Do
            Dim c As TcpClient
            Try
                ' This blocks until a client connects. Once Dispose stops the listener it throws,
                ' and the thread exits.
                c = poListener.AcceptTcpClient()
            Catch
                Exit Do
            End Try
            Dim st As NetworkStream = c.GetStream()
            Using cl As TcpClient = c, r As New IO.StreamReader(st), w As New IO.StreamWriter(st) With {.AutoFlush = True, .NewLine = vbCrLf}
                Dim sb As New Text.StringBuilder
                w.WriteLine("220 localhost")
                Dim bData As Boolean = False
                Do
                    Dim s As String = r.ReadLine()
                    If s Is Nothing Then Exit Do
                    sb.AppendLine(s)
                    ' Inside DATA each line is message text with no reply until the lone "." line,
                    ' so a body line starting with QUIT is not taken as a command.
                    If bData Then
                        If s = "." Then bData = False : w.WriteLine("250 OK")
                    ElseIf s.StartsWith("DATA") Then
                        bData = True : w.WriteLine("354 go on")
                    ElseIf s.StartsWith("QUIT") Then
                        w.WriteLine("221 bye") : Exit Do
                    Else
                        w.WriteLine("250 OK")
                    End If
                Loop
                ' A session is added only after QUIT or a closed connection, under a lock because
                ' tests read Sessions from another thread.
                SyncLock Sessions
                    Sessions.Add(sb.ToString)
                End SyncLock
            End Using
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        poListener.Stop()
    End Sub
End Class
