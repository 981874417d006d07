Imports System.Reflection

''' <summary>
''' The test host under Mono ignores the test's binding redirects, so the resource reader that the forms'
''' icons need (System.Resources.Extensions, asked for as version 4.0.0.0) is handed the copy beside the tests.
''' </summary>
Public Module TestSetup
    Private pbDone As Boolean

    Public Sub RedirectResourceReader()
        If pbDone Then Return
        pbDone = True
        AddHandler AppDomain.CurrentDomain.AssemblyResolve,
            Function(s, e)
                If Not e.Name.StartsWith("System.Resources.Extensions,") Then Return Nothing
                Return Assembly.LoadFrom(IO.Path.Combine(IO.Path.GetDirectoryName(New Uri(GetType(TestSetup).Assembly.CodeBase).LocalPath), "System.Resources.Extensions.dll"))
            End Function
    End Sub
End Module
