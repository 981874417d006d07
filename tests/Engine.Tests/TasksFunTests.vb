Imports System.IO
Imports System.Reflection
Imports CyteLix
Imports CyteLix.TasksFun

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The task engine, as the programs join it, begun behind the licence check, on task files in a temporary folder.</summary>
Public Class TasksFunTests
    Implements IDisposable

    Private ReadOnly psDir As String = Path.Combine(Path.GetTempPath(), "tasks_" & Guid.NewGuid.ToString("N")) & "/"
    Private ReadOnly poTasks As TasksFun

    Public Sub New()
        Directory.CreateDirectory(psDir & "src/sub")
        ' Task events are logged through Mod_Tasks.poEx, so the event log lands in psDir/Log.
        GetType(MilaRa.Handling).GetField("psAppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Mod_Tasks.poEx, psDir)
        poTasks = New TasksFun(psDir & "Tasks.BackupFiles.xml", Qualanix_E_TaskType.BackupFiles)
        ' The licence check is switched off by hand, and type and config path are set again before
        ' the empty task file is written; ReadTasksToArray must come after the file exists.
        Assert.False(poTasks.IsRegistered) ' the licence check stays in force
        poTasks.IsRegistered = True
        poTasks.piTaskType = Qualanix_E_TaskType.BackupFiles
        poTasks.psConfigFile = psDir & "Tasks.BackupFiles.xml"
        File.WriteAllText(poTasks.psConfigFile, "<Tasks></Tasks>")
        poTasks.ReadTasksToArray()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Directory.Delete(psDir, True)
    End Sub

    ''' <summary>
    ''' Runs on 1 January at 02:30:00 in the given years; Blank turns the string fields left Nothing
    ''' into "".
    ''' </summary>
    Private Shared Function Yearly(ByVal sCode As String, ByVal sYears As String, Optional ByVal sOtherTimes As String = "") As Qualanix_S_TaskExecuteTime
        Return Blank(New Qualanix_S_TaskExecuteTime With {.sCode = sCode, .sCycle = "date", .sYears = sYears, .sMonths = "1", .sDays = "1",
                                                     .sWeeks = "", .sHours = "2", .sMinutes = "30", .sSeconds = "0", .sOtherTimes = sOtherTimes})
    End Function

    ''' <summary>
    ''' The source password checks that the saved file hides it. Next year's schedule keeps the next
    ''' run ahead. Blank is applied to each structure and the result assigned back, because it
    ''' returns a filled copy.
    ''' </summary>
    Private Function FilesTask(ByVal sCode As String, ByVal iType As Qualanix_E_BackupFilesType) As Qualanix_S_TaskInformation
        Dim t As New Qualanix_S_TaskInformation With {.sCode = sCode, .sDesc = "文档备份", .iStatus = Qualanix_E_TaskStatus.Normal}
        t.bfTask = New Qualanix_S_BackupFiles With {.sCode = sCode, .sDesc = t.sDesc, .iBackupType = iType, .iDataType = Qualanix_E_BackupFilesDataType.Folder,
            .iSrcMedia = Qualanix_E_BackupFilesMedia.Local, .sSrcPath = psDir & "src", .iDstMedia = Qualanix_E_BackupFilesMedia.Local, .sDstPath = psDir & "dst",
            .sSrcUserPwd = "src-secret", .sDstUserPwd = ""}
        t.ExecuteTime = Yearly(sCode, (Today.Year + 1).ToString)
        t.Feedback = New Qualanix_S_TaskResultFeedback With {.sCode = sCode, .iCondition = 0, .sSmtpHost = "", .sSmtpPasswrod = "", .sMsgSvrUrl = "", .sMsgMethod = "get"}
        t.bfTask = Blank(t.bfTask)
        t.ExecuteTime = Blank(t.ExecuteTime)
        t.Feedback = Blank(t.Feedback)
        Return t
    End Function

    ''' <summary>
    ''' SaveTaskInfo puts the task into aTasks, so FindIndex finds it; the bfTask returned after the
    ''' run carries the file and folder counts.
    ''' </summary>
    Private Function Run(ByVal t As Qualanix_S_TaskInformation) As Qualanix_S_BackupFiles
        Assert.True(poTasks.SaveTaskInfo(t))
        Dim i As Integer = Array.FindIndex(poTasks.aTasks, Function(x) x.sCode = t.sCode)
        poTasks.ExecuteTask(i)
        Return poTasks.aTasks(i).bfTask
    End Function

    <Fact>
    Public Sub TasksAreSavedReadBackAndDeleted()
        ' text is saved as it is, markup characters included
        Dim t As Qualanix_S_TaskInformation = FilesTask("T01", Qualanix_E_BackupFilesType.Full)
        t.sDesc = "文档 & 图片 <备份>"
        t.bfTask.sSrcPath = psDir & "R&D"
        Assert.True(poTasks.SaveTaskInfo(t))
        t = poTasks.GetTaskInfo("T01")
        Assert.Equal("文档 & 图片 <备份>", t.sDesc)
        Assert.Equal(psDir & "R&D", t.bfTask.sSrcPath)
        ' The password reads back as it was typed, yet the saved file does not contain it.
        Assert.Equal("src-secret", t.bfTask.sSrcUserPwd)
        Assert.DoesNotContain("src-secret", File.ReadAllText(poTasks.psConfigFile))
        ' Saving computes the next run: 1 January of next year at 02:30:00.
        Assert.Equal((Today.Year + 1) & "-01-01 02:30:00", t.ExecuteTime.sNextExecuteTime)
        Assert.True(poTasks.DeleteTask("T01"))
        poTasks.ReadTasksToArray()
        ' For an unknown code, GetTaskInfo returns a structure whose sCode is Nothing.
        Assert.Null(poTasks.GetTaskInfo("T01").sCode)
    End Sub

    <Fact>
    Public Sub NextRunTimeFollowsCyclesAndExtraTimes()
        Dim iNext As Integer = Today.Year + 1
        Dim et As Qualanix_S_TaskExecuteTime = Yearly("N", iNext.ToString)
        ' "月末" as the day means the last day of the month: February of next year, 28 or 29, at
        ' 23:30.
        et.sMonths = "2" : et.sDays = "月末" : et.sHours = "23"
        Assert.Equal(iNext & "-02-" & Date.DaysInMonth(iNext, 2) & " 23:30:00", poTasks.GetNextExecuteTime(et))
        ' an extra time before the cycle's comes first; with no cycle time ahead it still counts
        Assert.Equal(iNext & "-01-01 01:00:00", poTasks.GetNextExecuteTime(Yearly("N", iNext.ToString, iNext & "-01-01 01:00:00")))
        ' Last year gives the cycle no future time, the past extra time is skipped and the future
        ' one is used; with no extra times the result is "".
        Assert.Equal(iNext & "-03-01 01:00:00", poTasks.GetNextExecuteTime(Yearly("N", (Today.Year - 1).ToString, "2000-01-01 00:00:00;" & iNext & "-03-01 01:00:00")))
        Assert.Equal("", poTasks.GetNextExecuteTime(Yearly("N", (Today.Year - 1).ToString)))
        ' week cycle: the next Monday at 09:00 that is still ahead
        Dim dtMonday As Date = Today
        ' This walks forward to the first Monday whose 09:00 is still after now; listing this year
        ' and next lets the search cross the year end.
        Do Until dtMonday.DayOfWeek = DayOfWeek.Monday And dtMonday.AddHours(9) > Now
            dtMonday = dtMonday.AddDays(1)
        Loop
        Dim wk As New Qualanix_S_TaskExecuteTime With {.sCode = "W", .sCycle = "week", .sYears = Today.Year & ";" & iNext, .sMonths = "1;2;3;4;5;6;7;8;9;10;11;12",
                                                        .sDays = "", .sWeeks = "星期一", .sHours = "9", .sMinutes = "0", .sSeconds = "0", .sOtherTimes = ""}
        Assert.Equal(dtMonday.ToString("yyyy-MM-dd") & " 09:00:00", poTasks.GetNextExecuteTime(wk))
    End Sub

    <Fact>
    Public Sub FolderBackupModesCopyWhatTheyShould()
        File.WriteAllText(psDir & "src/a.txt", "aaa")
        File.WriteAllText(psDir & "src/sub/b.doc", "bb")
        Dim bf As Qualanix_S_BackupFiles = Run(FilesTask("F", Qualanix_E_BackupFilesType.Full))
        Assert.Equal("bb", File.ReadAllText(psDir & "dst/sub/b.doc"))
        ' Full copies both files as new and counts one folder, the sub folder.
        Assert.Equal({2, 2, 1}, {bf.iFileCount, bf.iFileCount_AddNew, bf.iFolderCount})
        Assert.NotNull(poTasks.GetTaskInfo("F").ExecuteTime.sLastExecuteTime)

        ' MD5: only the changed file is copied again
        File.WriteAllText(psDir & "src/a.txt", "changed")
        bf = Run(FilesTask("F", Qualanix_E_BackupFilesType.Defferential_MD5))
        ' MD5 compares contents: only the rewritten a.txt counts as an update, and b.doc is
        ' skipped.
        Assert.Equal({0, 1}, {bf.iFileCount_AddNew, bf.iFileCount_Update})
        Assert.Equal("changed", File.ReadAllText(psDir & "dst/a.txt"))

        ' modified date: a file whose date differs is copied, the same one is not
        File.SetLastWriteTime(psDir & "src/sub/b.doc", Now.AddDays(-1))
        bf = Run(FilesTask("F", Qualanix_E_BackupFilesType.Defferential_Modify))
        ' The date check picks up b.doc, whose date was moved back a day, while a.txt keeps its
        ' date and is skipped.
        Assert.Equal({0, 1}, {bf.iFileCount_AddNew, bf.iFileCount_Update})

        ' new files only: existing files stay, a new one is added
        File.WriteAllText(psDir & "src/a.txt", "not copied")
        File.WriteAllText(psDir & "src/c.txt", "c")
        bf = Run(FilesTask("F", Qualanix_E_BackupFilesType.Defferential_AddNew))
        ' Add-new copies only c.txt and leaves a.txt at its earlier content even though the source
        ' changed.
        Assert.Equal({1, 0}, {bf.iFileCount_AddNew, bf.iFileCount_Update})
        Assert.Equal("changed", File.ReadAllText(psDir & "dst/a.txt"))
        Assert.Contains("[F]任务完成", File.ReadAllText(psDir & "Log/QualanixEvent_Tasks_" & Today.ToString("yyyyMMdd") & ".Log"))
    End Sub

    <Fact>
    Public Sub FiltersLeaveOutWhatTheyName()
        File.WriteAllText(psDir & "src/a.txt", "aaa")
        File.WriteAllText(psDir & "src/skip.tmp", "t")
        File.WriteAllText(psDir & "src/old.txt", "o")
        File.SetLastWriteTime(psDir & "src/old.txt", New Date(2000, 1, 1))
        File.WriteAllText(psDir & "src/sub/b.doc", "bb")
        Directory.CreateDirectory(psDir & "src/Cache")
        File.WriteAllText(psDir & "src/Cache/c.txt", "c")
        Dim t As Qualanix_S_TaskInformation = FilesTask("G", Qualanix_E_BackupFilesType.Full)
        ' Extensions are written between pipes. Folders whose names contain "Cache" are left out,
        ' and old.txt, last written in 2000, falls outside the 2001-01-01 date setting.
        t.bfTask.sNotBackupExt = "|.tmp|"
        t.bfTask.sNotBackupFolderNameContainChars = "Cache"
        t.bfTask.sLMTimeLT = "2001-01-01"
        Run(t)
        Assert.Equal({"a.txt"}, Directory.GetFiles(psDir & "dst").Select(Function(f) Path.GetFileName(f)).ToArray)
        Assert.True(File.Exists(psDir & "dst/sub/b.doc"))
        Assert.False(Directory.Exists(psDir & "dst/Cache"))

        Directory.Delete(psDir & "dst", True)
        t = FilesTask("G", Qualanix_E_BackupFilesType.Full)
        t.bfTask.sOnlyBackupExt = "|.doc|"
        t.bfTask.sNotBackupFileNameContainChars = "zzz"
        ' "zzz" also keeps out "ZZZ.doc", so the name match ignores case; the size setting keeps
        ' the 1-byte one.doc and leaves out the 2-byte b.doc.
        t.bfTask.sSizeGT = "0.000001" ' at most about one byte
        File.WriteAllText(psDir & "src/sub/one.doc", "1")
        File.WriteAllText(psDir & "src/sub/ZZZ.doc", "1")
        Run(t)
        Assert.False(File.Exists(psDir & "dst/sub/ZZZ.doc"))
        Assert.True(File.Exists(psDir & "dst/sub/one.doc"))
        Assert.False(File.Exists(psDir & "dst/sub/b.doc"))
        Assert.False(File.Exists(psDir & "dst/a.txt"))
    End Sub

    <Fact>
    Public Sub SingleFileBackupAndAMissingSource()
        File.WriteAllText(psDir & "src/a.txt", "aaa")
        Dim t As Qualanix_S_TaskInformation = FilesTask("S", Qualanix_E_BackupFilesType.Full)
        ' As a single file, the source file is copied to the named destination file, and the copy
        ' folder is created for it.
        t.bfTask.iDataType = Qualanix_E_BackupFilesDataType.File
        t.bfTask.sSrcPath = psDir & "src/a.txt"
        t.bfTask.sDstPath = psDir & "copy/a.txt"
        Assert.Equal(1, Run(t).iFileCount)
        Assert.Equal("aaa", File.ReadAllText(psDir & "copy/a.txt"))
        ' A missing source folder makes the run fail, which meets the Failed condition, so both
        ' the message request and the email go out to the local servers.
        t.bfTask.sSrcPath = psDir & "missing"
        t.bfTask.iDataType = Qualanix_E_BackupFilesDataType.Folder
        t.Feedback.iCondition = Qualanix_E_ExecuteStatus.Failed
        t.Feedback.bSendMessage = True
        t.Feedback.bSendEmail = True
        t.Feedback.sSmtpHost = "127.0.0.1"
        t.Feedback.sToAddress = "ops@mail.example.com"
        Using server As New LocalHttpServer, smtp As New LocalSmtpServer
            t.Feedback.iSmtpPort = smtp.Port
            t.Feedback.sSmtpAccount = "robot@mail.example.com"
            t.Feedback.sMsgSvrUrl = server.BaseUrl & "msg"
            t.Feedback.sMsgRecCell = "cell=13800000000"
            t.Feedback.sMsgMethod = "post"
            Run(t)
            ' The POST goes to the /msg path with sMsgRecCell as its body.
            Assert.Equal("POST /msg cell=13800000000", server.Requests.Single)
            Assert.Contains("RCPT TO:<ops@mail.example.com>", smtp.Sessions.Single)
            ' a run that succeeds does not meet the condition "failed": nothing is sent
            t.bfTask.sSrcPath = psDir & "src"
            t.Feedback.sMsgMethod = "get"
            Run(t)
            Assert.Equal(1, server.Requests.Count)
            Assert.Equal(1, smtp.Sessions.Count)
        End Using
    End Sub

    <Fact>
    Public Sub RunModeIsSavedAndReadBack()
        ' A task file without a saved mode reads as RunAsManual.
        Assert.Equal(Qualanix_E_RunMode.RunAsManual, poTasks.GetTask_RunMode())
        Assert.True(poTasks.SaveTask_RunMode(Qualanix_E_RunMode.RunAsForm))
        Assert.Equal(Qualanix_E_RunMode.RunAsForm, poTasks.GetTask_RunMode())
    End Sub
End Class
