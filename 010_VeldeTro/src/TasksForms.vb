''' <summary>
''' The forms library's entry for a calling program: creates the task engine for the caller's task file
''' and task type, which the task forms then use, and answers the registration (licence) check from it.
''' </summary>
Public Class TasksForms

    Public Sub New(ByVal sConfigFile As String, ByVal iTaskType As TasksFun.Qualanix_E_TaskType)
        poTaskFun = New TasksFun(sConfigFile, iTaskType)
    End Sub

    Public ReadOnly Property IsRegistered() As Boolean
        Get
            Return poTaskFun.IsRegistered
        End Get
    End Property

End Class
