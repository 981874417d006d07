Imports System.Net
Imports System.Threading

''' <summary>
''' A small HTTP server on 127.0.0.1 (a free port) for tests: answers GET with the file registered
''' under the path (matched exactly, case included), 404 otherwise, and keeps every request it received
''' with its body.
''' </summary>
Public Class LocalHttpServer
    Implements IDisposable

    Public ReadOnly Files As New Dictionary(Of String, Byte())
    Public ReadOnly Requests As New List(Of String)
    Public ReadOnly BaseUrl As String
    ''' <summary>Answer without a content length, in chunks.</summary>
    Public Chunked As Boolean
    Private ReadOnly poListener As New HttpListener
    Private ReadOnly poThread As Thread

    ''' <summary>A port on 127.0.0.1 that nothing listens on now.</summary>
    Public Shared Function FreePort() As Integer
        Dim l As New Sockets.TcpListener(IPAddress.Loopback, 0)
        l.Start()
        Dim iPort As Integer = CType(l.LocalEndpoint, IPEndPoint).Port
        l.Stop()
        Return iPort
    End Function

    Public Sub New()
        BaseUrl = "http://127.0.0.1:" & FreePort() & "/"
        poListener.Prefixes.Add(BaseUrl)
        poListener.Start()
        poThread = New Thread(AddressOf Serve) With {.IsBackground = True}
        poThread.Start()
    End Sub

    Private Sub Serve()
        Do While poListener.IsListening
            Dim c As HttpListenerContext
            Try
                c = poListener.GetContext()
            Catch
                Exit Do
            End Try
            Dim sBody As String = New IO.StreamReader(c.Request.InputStream, Text.Encoding.UTF8).ReadToEnd()
            SyncLock Requests
                Requests.Add(c.Request.HttpMethod & " " & c.Request.Url.PathAndQuery & " " & sBody)
            End SyncLock
            Dim abData As Byte() = Nothing
            If Files.TryGetValue(c.Request.Url.AbsolutePath, abData) Then
                If Chunked Then c.Response.SendChunked = True Else c.Response.ContentLength64 = abData.Length
                c.Response.OutputStream.Write(abData, 0, abData.Length)
            Else
                c.Response.StatusCode = 404
            End If
            c.Response.Close()
        Loop
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        poListener.Close()
    End Sub
End Class
