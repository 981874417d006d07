Imports System.IO
Imports System.Reflection
Imports CyteLix
Imports CyteLix.TasksFun
Imports VeldeTro

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The task forms as the tray program joins them (TasksForms), begun behind the licence check.</summary>
Public Class TaskFormsTests
    Implements IDisposable

    ''' <summary>
    ''' Tests drive the task-management windows under Windows Forms. Each test gets its own
    ''' temporary folder, psDir, into which the constructor points the exception handler's app path,
    ''' the log path and an empty task config; Dispose deletes it. AddTask seeds tasks through
    ''' poTaskFun.SaveTaskInfo. Each test then shows a Frm_Tasks, clicks its buttons, calls its
    ''' private handlers by reflection through Raise, and answers message boxes and dialogs with
    ''' callbacks. Tests share module-level state such as poTaskFun, which is why the assembly
    ''' attribute turns parallel runs off. psDir ends in a slash so names can be appended directly.
    ''' </summary>
    Private ReadOnly psDir As String = Path.Combine(Path.GetTempPath(), "forms_" & Guid.NewGuid.ToString("N")) & "/"

    ''' <summary>
    ''' The order of steps matters here. TasksForms is built and its unregistered state asserted
    ''' before poTaskFun.IsRegistered is forced to True, so the licence check itself is still
    ''' exercised. The task type and config file are set only after that.
    ''' </summary>
    Public Sub New()
        RedirectResourceReader()
        ' The "src" folder is the backup source that AddTask gives every task.
        Directory.CreateDirectory(psDir & "src")
        ' psAppPath is a non-public instance field of MilaRa.Handling, so it is written by
        ' reflection. This points Mod_Tasks.poEx's app path into psDir before any form is created.
        GetType(MilaRa.Handling).GetField("psAppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Mod_Tasks.poEx, psDir)
        ' Log files land under psDir, where the log-tab test creates and reads them.
        psLogPath = psDir & "Log"
        Dim oForms As New TasksForms(psDir & "Tasks.BackupFiles.xml", Qualanix_E_TaskType.BackupFiles)
        Assert.False(oForms.IsRegistered) ' the licence check stays in force
        poTaskFun.IsRegistered = True
        poTaskFun.piTaskType = Qualanix_E_TaskType.BackupFiles
        poTaskFun.psConfigFile = psDir & "Tasks.BackupFiles.xml"
        ' Each test starts from an empty Tasks root in its own config file.
        File.WriteAllText(poTaskFun.psConfigFile, "<Tasks></Tasks>")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        ' The recursive delete removes everything a test wrote: sources, every dst_ folder, the
        ' logs and the configs.
        Directory.Delete(psDir, True)
    End Sub

    ''' <summary>
    ''' Builds one backup-files task and asserts that SaveTaskInfo accepts it. The task copies the
    ''' whole psDir "src" folder to its own destination, dst_ followed by the code, so a test can
    ''' tell which task ran from which folder appears. Its "date" cycle is January 1 of next year at
    ''' 02:30:00, so it never falls due during a test unless sNextExecuteTime is overwritten. For
    ''' example, in year Y the list shows "(Y+1)-01-01 02:30:00".
    ''' </summary>
    Private Sub AddTask(ByVal sCode As String, ByVal sDesc As String)
        Dim t As New Qualanix_S_TaskInformation With {.sCode = sCode, .sDesc = sDesc, .iStatus = Qualanix_E_TaskStatus.Normal}
        t.bfTask = Blank(New Qualanix_S_BackupFiles With {.sCode = sCode, .sDesc = sDesc, .iBackupType = Qualanix_E_BackupFilesType.Full,
            .iDataType = Qualanix_E_BackupFilesDataType.Folder, .iSrcMedia = Qualanix_E_BackupFilesMedia.Local, .sSrcPath = psDir & "src",
            .iDstMedia = Qualanix_E_BackupFilesMedia.Local, .sDstPath = psDir & "dst_" & sCode})
        t.ExecuteTime = Blank(New Qualanix_S_TaskExecuteTime With {.sCode = sCode, .sCycle = "date", .sYears = (Today.Year + 1).ToString, .sMonths = "1",
            .sDays = "1", .sHours = "2", .sMinutes = "30", .sSeconds = "0"})
        t.Feedback = Blank(New Qualanix_S_TaskResultFeedback With {.sCode = sCode, .sMsgMethod = "get"})
        Assert.True(poTaskFun.SaveTaskInfo(t))
    End Sub

    ''' <summary>
    ''' Invokes a private instance event handler by name, with the form itself as sender, because
    ''' handlers such as lvTask_ColumnClick are not public. GetMethod returns Nothing for an unknown
    ''' name, so a misspelt handler fails with a NullReferenceException.
    ''' </summary>
    Private Shared Sub Raise(ByVal f As Object, ByVal sHandler As String, ByVal e As EventArgs)
        f.GetType.GetMethod(sHandler, BindingFlags.NonPublic Or BindingFlags.Instance).Invoke(f, New Object() {f, e})
    End Sub

    ''' <summary>
    ''' Reads sub-item i of every row of lvTask in display order. Index 0 gives the task codes and
    ''' index 4 the descriptions, as the asserts use them.
    ''' </summary>
    Private Shared Function Column(ByVal f As Frm_Tasks, ByVal i As Integer) As String()
        Return f.lvTask.Items.Cast(Of ListViewItem).Select(Function(x) x.SubItems(i).Text).ToArray
    End Function

    ''' <summary>ZalneRa.exe started as its users start it: unregistered, it closes at once and cleanly.</summary>
    <Fact>
    Public Sub TrayProgramClosesAtOnceWhileNotRegistered()
        ' CodeBase is a URI, so LocalPath turns it into a file path. The relative part climbs four
        ' folders from the test assembly to the tray program's Debug output.
        Dim sBin As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(TaskFormsTests).Assembly.CodeBase).LocalPath), "../../../../007_ZalneRa/src/bin/Debug")
        ' The program runs under mono with standard error redirected, so that any exception text
        ' it prints can be checked.
        Using p As Process = Process.Start(New ProcessStartInfo("mono", "ZalneRa.exe") With {.WorkingDirectory = sBin, .UseShellExecute = False, .RedirectStandardError = True})
            ' Reading standard error to its end before WaitForExit keeps the child from blocking
            ' on a full pipe. The read returns once the child closes the stream.
            Dim sErrors As String = p.StandardError.ReadToEnd()
            ' Allows thirty seconds; the assert message is shown if the process is still running.
            Assert.True(p.WaitForExit(30000), "ZalneRa.exe stayed open")
            Assert.DoesNotContain("Exception", sErrors)
            Assert.Equal(0, p.ExitCode)
        End Using
    End Sub

    <Fact>
    Public Sub TaskListShowsTheTasksAndSortsByAColumn()
        AddTask("T01", "文档")
        AddTask("T02", "图片")
        Using f As New Frm_Tasks
            f.Show()
            Assert.Equal({"T01", "T02"}, Column(f, 0))
            ' Rows start in code order, so row 1 is T02. Its columns, in order, are an empty
            ' last-run time, the next execution time, the status text and the description.
            Dim it As ListViewItem = f.lvTask.Items(1)
            Assert.Equal({"", (Today.Year + 1) & "-01-01 02:30:00", "正常", "图片"}, {it.SubItems(1).Text, it.SubItems(2).Text, it.SubItems(3).Text, it.SubItems(4).Text})
            ' the first click sorts down (its header shows ▽), the next one up
            Raise(f, "lvTask_ColumnClick", New ColumnClickEventArgs(0))
            ' The first click on column 0 reverses the order and marks that header with ▽.
            Assert.Equal({"T02", "T01"}, Column(f, 0))
            Assert.Equal("任务编号 ▽", f.lvTask.Columns(0).Text)
            Raise(f, "lvTask_ColumnClick", New ColumnClickEventArgs(0))
            Assert.Equal({"T01", "T02"}, Column(f, 0))
        End Using
    End Sub

    <Fact>
    Public Sub DeleteATaskAndRunOneNow()
        ' This content must reappear in dst_T03 after the run-now step.
        File.WriteAllText(psDir & "src/a.txt", "aaa")
        AddTask("T01", "图片")
        AddTask("T02", "文档")
        AddTask("T03", "音乐")
        Using f As New Frm_Tasks
            f.Show()
            ' sorted down, as clicks on a column header leave the list: a row's place is no longer its task's
            f.lvTask.Sorting = SortOrder.Descending
            ' Sorted descending, the rows read T03, T02, T01, so row 1 is T02. Both the prompt and
            ' the removal must follow the task shown in the row, not its original position.
            f.lvTask.Items(1).Selected = True
            Dim sAsked As String = ""
            ' The callback records the confirmation prompt's text so it can be checked after the
            ' click.
            AnswerMessageBox(Sub(s) sAsked = s)
            f.btnDelete.PerformClick()
            Assert.Equal("确定要删除选择的任务[ T02 ]吗？", sAsked)
            ' The two remaining rows keep the descending order.
            Assert.Equal({"T03", "T01"}, Column(f, 0))
            Assert.Equal({"音乐", "图片"}, Column(f, 4))
            f.lvTask.Items(0).Selected = True
            ' Running T03 at once writes today's date into its column 1.
            f.btnExecute.PerformClick()
            Assert.StartsWith(Today.ToString("yyyy-MM-dd"), f.lvTask.Items(0).SubItems(1).Text)
            ' Polls up to ten seconds (100 × 100 ms), because the copy may finish after the click
            ' returns.
            For i As Integer = 1 To 100
                If File.Exists(psDir & "dst_T03/a.txt") Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.Equal("aaa", File.ReadAllText(psDir & "dst_T03/a.txt"))
            ' Only the selected task runs, so T01's destination folder must not exist.
            Assert.False(Directory.Exists(psDir & "dst_T01"))
        End Using
    End Sub

    <Fact>
    Public Sub RunModesInTheWindowAndByHand()
        AddTask("T01", "图片")
        Using f As New Frm_Tasks
            f.Show()
            ' A fresh config starts in manual run mode.
            Assert.True(f.rbtnRunAsManual.Checked)
            ' Switching to RunAsForm must do three things: save the mode, enable TimerTasks and
            ' write the executable path under the machine-wide Run key. Switching back to manual
            ' must undo all three.
            f.rbtnRunAsForm.PerformClick()
            Assert.Equal(Qualanix_E_RunMode.RunAsForm, poTaskFun.GetTask_RunMode())
            Assert.True(f.TimerTasks.Enabled)
            Dim sRun As String = "HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run"
            Assert.Equal(Application.ExecutablePath, Microsoft.Win32.Registry.GetValue(sRun, "QualanixBackupFiles", Nothing))
            f.rbtnRunAsManual.PerformClick()
            Assert.Equal(Qualanix_E_RunMode.RunAsManual, poTaskFun.GetTask_RunMode())
            Assert.False(f.TimerTasks.Enabled)
            Assert.Null(Microsoft.Win32.Registry.GetValue(sRun, "QualanixBackupFiles", Nothing))
        End Using
    End Sub

    <Fact>
    Public Sub TheWindowTimerStartsADueTask()
        File.WriteAllText(psDir & "src/a.txt", "aaa")
        AddTask("T01", "图片")
        AddTask("T02", "文档")
        ' both are due in the same second, which a tick every three seconds skips
        poTaskFun.aTasks(0).ExecuteTime.sNextExecuteTime = Now.AddSeconds(2).ToString("yyyy-MM-dd HH:mm:ss")
        poTaskFun.aTasks(1).ExecuteTime.sNextExecuteTime = poTaskFun.aTasks(0).ExecuteTime.sNextExecuteTime
        Using f As New Frm_Tasks
            f.Show()
            ' With a 3000 ms interval, the first tick comes after the due second has passed. The
            ' timer therefore has to start tasks whose time is already past.
            f.TimerTasks.Interval = 3000
            f.TimerTasks.Enabled = True
            ' Application.DoEvents pumps messages so the Windows Forms timer can tick on this
            ' thread. 80 × 100 ms gives eight seconds for a tick and both copies.
            For i As Integer = 1 To 80
                Application.DoEvents()
                If File.Exists(psDir & "dst_T01/a.txt") AndAlso File.Exists(psDir & "dst_T02/a.txt") Then Exit For
                Threading.Thread.Sleep(100)
            Next
            Assert.True(File.Exists(psDir & "dst_T01/a.txt"))
            Assert.True(File.Exists(psDir & "dst_T02/a.txt"))
        End Using
    End Sub

    ''' <summary>
    ''' Reads a private instance field of the edit form by name and casts it to T. This gives the
    ''' test access to the sub-forms the edit form embeds.
    ''' </summary>
    Private Shared Function SubForm(Of T)(ByVal oEdit As Form, ByVal sField As String) As T
        Return CType(oEdit.GetType.GetField(sField, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oEdit), T)
    End Function

    <Fact>
    Public Sub AddATaskThroughTheEditFormWithItsInputChecks()
        ' Holds message texts in the order they appear: first the validation error, then the save
        ' confirmation.
        Dim asMessages As New List(Of String)
        Using f As New Frm_Tasks
            f.Show()
            ' Runs when btnEdit shows the edit form. The first save is pressed with empty fields,
            ' so the first message box is the task-code error. Its callback fills every field and
            ' saves again. The callback for the second message box is set up before that second
            ' save is pressed, and it closes the form.
            AnswerDialog(Of Frm_TaskEdit)(Sub(oEdit)
                                      Dim bf As Frm_BackupFiles = SubForm(Of Frm_BackupFiles)(oEdit, "oFrm_BackupFiles")
                                      Dim et As Frm_ExecuteTime = SubForm(Of Frm_ExecuteTime)(oEdit, "oFrm_ExecuteTime")
                                      Dim rf As Frm_ResultFeedback = SubForm(Of Frm_ResultFeedback)(oEdit, "oFrm_ResultFeedback")
                                      AnswerMessageBox(Sub(sText)
                                                           asMessages.Add(sText)
                                                           bf.txtTaskCode.Text = "T09"
                                                           bf.txtSrcPath.Text = psDir & "src"
                                                           bf.txtDstPath.Text = psDir & "dst"
                                                           ' The checks select next year, January, day 1,
                                                           ' 02:30:00, which the list must later show as the
                                                           ' next execution time.
                                                           et.chklistYears.Qualanix_LotCheckedItems((Today.Year + 1).ToString)
                                                           et.chklistMonths.Qualanix_LotCheckedItems("1")
                                                           et.chklistDays.Qualanix_LotCheckedItems("1")
                                                           et.chklistHours.Qualanix_LotCheckedItems("2")
                                                           et.chklistMinutes.Qualanix_LotCheckedItems("30")
                                                           et.chklistSeconds.Qualanix_LotCheckedItems("0")
                                                           ' text messages only: the SMTP port may stay empty
                                                           rf.chkFailed.Checked = True
                                                           rf.chkMsgToCell.Checked = True
                                                           rf.txtSmtpPort.Text = ""
                                                           rf.txtMsgSvrUrl.Text = "http://127.0.0.1/sms"
                                                           rf.txtMsgRecCell.Text = "13812345678"
                                                           AnswerMessageBox(Sub(sSaved)
                                                                                asMessages.Add(sSaved)
                                                                                ' Closing oEdit ends the dialog, so btnEdit's click
                                                                                ' returns and the list can be checked.
                                                                                oEdit.Close()
                                                                            End Sub)
                                                           oEdit.btnSave.PerformClick()
                                                       End Sub)
                                      oEdit.btnSave.PerformClick()
                                  End Sub)
            ' With the list empty, the edit form opens for a new task.
            f.btnEdit.PerformClick()
            Assert.Matches("^【.*】\[任务编号\]不能为空$", asMessages(0))
            Assert.Equal("保存成功！", asMessages(1))
            Assert.Equal({"T09"}, Column(f, 0))
            Assert.Equal((Today.Year + 1) & "-01-01 02:30:00", f.lvTask.Items(0).SubItems(2).Text)
        End Using
        ' Both values are read back through poTaskFun after the window is gone, proving they were
        ' saved and not only shown.
        Assert.Equal(psDir & "dst", poTaskFun.GetTaskInfo("T09").bfTask.sDstPath)
        Assert.Equal("13812345678", poTaskFun.GetTaskInfo("T09").Feedback.sMsgRecCell)
    End Sub

    <Fact>
    Public Sub DatabaseTaskEditAndConnectionTestAgainstTheStandIn()
        ' The database module has its own handler, PellaNor.Mod_DB.poEx, so its app path is
        ' pointed into psDir as well.
        GetType(MilaRa.Handling).GetField("psAppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(PellaNor.Mod_DB.poEx, psDir)
        ' This repeats the constructor's steps for the database task type, using a config file of
        ' its own.
        Dim oForms As New TasksForms(psDir & "Tasks.BackupDatabase.xml", Qualanix_E_TaskType.BackupDatabase)
        poTaskFun.IsRegistered = True
        poTaskFun.piTaskType = Qualanix_E_TaskType.BackupDatabase
        poTaskFun.psConfigFile = psDir & "Tasks.BackupDatabase.xml"
        File.WriteAllText(poTaskFun.psConfigFile, "<Tasks></Tasks>")
        Dim asMessages As New List(Of String)
        ' The server listens on server.Port for the given login and is disposed once the dialog
        ' has closed.
        Using server As New SqlServerStandIn("sa", "s3cret")
            AnswerDialog(Of Frm_TaskEdit)(Sub(oEdit)
                                              Dim bd As Frm_BackupDatabase = SubForm(Of Frm_BackupDatabase)(oEdit, "oFrm_BackupDatabase")
                                              Dim et As Frm_ExecuteTime = SubForm(Of Frm_ExecuteTime)(oEdit, "oFrm_ExecuteTime")
                                              bd.txtTaskCode.Text = "D1"
                                              bd.cboDB_Driver.Text = "SqlClient"
                                              bd.cboDB_NTAuthentication.SelectedIndex = 0
                                              bd.txtDB_ServerName.Text = "127.0.0.1"
                                              bd.txtDB_ServerPort.Text = server.Port.ToString
                                              bd.txtDB_DatabaseName.Text = "sales"
                                              bd.txtDB_UID.Text = "sa"
                                              bd.txtDB_PWD.Text = "s3cret"
                                              bd.txtDB_ConnectionTimeout.Text = "5"
                                              bd.txtBak_BackupPath.Text = psDir
                                              ' Checks the first item of each of the six time
                                              ' lists, so every part of the schedule has a value.
                                              For Each oList As ZalreNex.CheckedListBoxEx In {et.chklistYears, et.chklistMonths, et.chklistDays, et.chklistHours, et.chklistMinutes, et.chklistSeconds}
                                                  oList.SetItemChecked(0, True)
                                              Next
                                              ' The connection test's message box is answered
                                              ' first and records its text, then saving is
                                              ' pressed. The save's message box records its text
                                              ' and closes the form, so asMessages holds the test
                                              ' result, then the save message.
                                              AnswerMessageBox(Sub(sTested)
                                                                   asMessages.Add(sTested)
                                                                   AnswerMessageBox(Sub(sSaved)
                                                                                        asMessages.Add(sSaved)
                                                                                        oEdit.Close()
                                                                                    End Sub)
                                                                   oEdit.btnSave.PerformClick()
                                                               End Sub)
                                              bd.btnTest.PerformClick()
                                          End Sub)
            ' Opens the edit form directly, with an empty code and no list window.
            ShowTaskEditForm(New Frm_TaskEdit, "")
        End Using
        ' The test message must include the version the server reports.
        Assert.Equal("数据库连接测试成功！" & vbCrLf & vbCrLf & "数据库版本：15.00.2000", asMessages(0))
        Assert.Equal("保存成功！", asMessages(1))
        Dim t As Qualanix_S_BackupDatabase = poTaskFun.GetTaskInfo("D1").bdTask
        Assert.Equal({"127.0.0.1", "s3cret", psDir}, {t.sDB_ServerName, t.sDB_PWD, t.sBak_BackupPath})
        ' The password reads back through GetTaskInfo but must not appear as plain text in the
        ' config file.
        Assert.DoesNotContain("s3cret", File.ReadAllText(poTaskFun.psConfigFile))
    End Sub

    <Fact>
    Public Sub LogTabListsShowsAndDeletesLogFiles()
        Directory.CreateDirectory(psLogPath)
        ' Only the .Log file must be listed, so notes.txt checks that other files are filtered
        ' out.
        File.WriteAllText(psLogPath & "/QualanixEvent_Tasks_20261201.Log", "事件内容: 任务启动")
        File.WriteAllText(psLogPath & "/notes.txt", "x")
        Using f As New Frm_Tasks
            f.Show()
            Assert.Equal({"QualanixEvent_Tasks_20261201.Log"}, f.flbLogFiles.Items.Cast(Of String).ToArray)
            f.flbLogFiles.SelectedIndex = 0
            Assert.Equal("事件内容: 任务启动", f.rtxtLogContent.Text)
            File.WriteAllText(psLogPath & "/Qualanix_Tasks_20261202.Log", "错误")
            ' F5 in the file list reloads the folder and picks up the file written after the form
            ' opened.
            Raise(f, "flbLogFiles_KeyUp", New KeyEventArgs(Keys.F5))
            Assert.Equal(2, f.flbLogFiles.Items.Count)
            f.flbLogFiles.FileName = "QualanixEvent_Tasks_20261201.Log"
            ' The Delete key removes the file named by FileName from both the disk and the list.
            Raise(f, "flbLogFiles_KeyUp", New KeyEventArgs(Keys.Delete))
            Assert.False(File.Exists(psLogPath & "/QualanixEvent_Tasks_20261201.Log"))
            Assert.Equal({"Qualanix_Tasks_20261202.Log"}, f.flbLogFiles.Items.Cast(Of String).ToArray)
        End Using
    End Sub
End Class
