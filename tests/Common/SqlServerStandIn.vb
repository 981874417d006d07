' Starts SqlServer.exe from stubs/SqlServer under mono on a free loopback port with the given user
' and password. It waits for the first output line to confirm the program is listening, then a
' background thread copies each later line into Output. Lines reads that log, and Dispose kills
' the process.
Imports System.IO

''' <summary>Starts the SQL Server stand-in (stubs/SqlServer) on 127.0.0.1 at a free port for one test, and stops it.</summary>
Public Class SqlServerStandIn
    Implements IDisposable

    Public ReadOnly Port As Integer
    Public ReadOnly Output As New List(Of String)
    Private ReadOnly poProcess As Process

    Public Sub New(ByVal sUser As String, ByVal sPassword As String)
        Port = LocalHttpServer.FreePort()
        Dim sExe As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(SqlServerStandIn).Assembly.CodeBase).LocalPath), "../../../../stubs/SqlServer/bin/Debug/SqlServer.exe")
        ' The path is resolved from the test assembly's folder, and the arguments follow it as
        ' port, user and password separated by spaces.
        poProcess = Process.Start(New ProcessStartInfo("mono", """" & sExe & """ " & Port & " " & sUser & " " & sPassword) With {.UseShellExecute = False, .RedirectStandardOutput = True})
        Dim sFirst As String = poProcess.StandardOutput.ReadLine()
        ' ReadLine blocks until the process prints something, and Nothing means it exited before
        ' printing.
        If sFirst Is Nothing OrElse Not sFirst.StartsWith("listening") Then Throw New InvalidOperationException("the SQL Server stand-in did not start on port " & Port)
        Dim t As New Threading.Thread(Sub()
                                          Do
                                              Dim sLine As String = poProcess.StandardOutput.ReadLine()
                                              If sLine Is Nothing Then Exit Do
                                              SyncLock Output : Output.Add(sLine) : End SyncLock
                                          Loop
                                      End Sub) With {.IsBackground = True}
        t.Start()
    End Sub

    Public Function Lines() As String()
        ' The pause lets the reader thread collect lines printed just before the call, and copying
        ' under the lock gives the caller a fixed snapshot.
        Threading.Thread.Sleep(200)
        SyncLock Output
            Return Output.ToArray
        End SyncLock
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        poProcess.Kill()
        poProcess.WaitForExit()
    End Sub
End Class
