''' <summary>
''' What the task forms share: the task engine of the calling program (created by TasksForms), the code of
''' the task being edited, whether an edit was saved, and the folder of the log files.
''' </summary>
Public Module Mod_Forms

    Public poTaskFun As TasksFun
    Public psTaskCode As String = ""
    Public pbTaskEdit As Boolean = False
    Public psLogPath As String = poEx.AppPath & "Log"

    '以模式窗体打开任务编辑窗体，编辑编号为sTaskCode的任务(为空则新增)
    Public Sub ShowTaskEditForm(ByVal oForm As Form, ByVal sTaskCode As String)
        psTaskCode = sTaskCode
        oForm.ShowDialog()
    End Sub

    ''' <summary>
    ''' The Windows service of a task type and the files that install it: InstallUtil of the running
    ''' framework, the service name (QualanixBackupDatabase is the name that RenveLio's installer gives),
    ''' the service program beside this one (only database backups have one: RenveLio.exe), and the
    ''' program that starts at login (this running program).
    ''' </summary>
    Public Function GetServiceInfo(ByVal iTaskType As TasksFun.Qualanix_E_TaskType, ByRef sInstallUtilFileName As String, ByRef sServiceName As String,
                                   ByRef sSetupFileName As String, ByRef sServiceFileName As String) As Boolean
        sInstallUtilFileName = IO.Path.Combine(Runtime.InteropServices.RuntimeEnvironment.GetRuntimeDirectory(), "InstallUtil.exe")
        sServiceName = "Qualanix" & iTaskType.ToString
        sSetupFileName = If(iTaskType = TasksFun.Qualanix_E_TaskType.BackupDatabase, poEx.AppPath & "RenveLio.exe", "")
        sServiceFileName = Application.ExecutablePath
        Return True
    End Function

End Module
