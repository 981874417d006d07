' Lists scheduled tasks, lets the user edit, delete and run them, and sets how they run: by hand,
' from a one-second timer inside this form, or as a Windows service. Task data lives in the shared
' poTaskFun object. LoadTaskList turns its aTasks array into list rows keyed by task code, and
' CheckTasks and the execute button find rows and tasks again by that code. Each due or chosen
' task runs on its own worker thread through ExecuteTask. The radio buttons install the service or
' a startup registry entry before the mode is saved, and remove it again when their button loses
' its check. A second tab lists, shows and deletes the .log files under psLogPath.
Imports CyteLix

Public Class Frm_Tasks

  ''' <summary>
  ''' Only when this is True does closing ask for confirmation; otherwise the form closes without a
  ''' prompt.
  ''' </summary>
  Public IsLogin As Boolean = False '是否已登陆
  ''' <summary>
  ''' Index into poTaskFun.aTasks of the task last started from this form, or -1 before any start.
  ''' </summary>
  Private piSelectedTaskIndex As Integer = -1
  ''' <summary>
  ''' Lower, exclusive bound of the time window CheckTasks scans. It is reset whenever the timer is
  ''' switched on, so run times that passed while the timer was off are not fired late.
  ''' </summary>
  Private pdLastCheck As Date = Now '上次检测任务的时间

  Private Sub Frm_Tasks_FormClosing(ByVal sender As Object, _
                                   ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing

    Try
      ' With no task array or no login, the method returns before any prompt, and the close goes
      ' ahead.
      If Not IsArray(poTaskFun.aTasks) Then Exit Sub
      If Not Me.IsLogin Then Exit Sub

      Dim iUBound As Integer = poTaskFun.aTasks.Length - 1
      Dim iLoop As Integer = 0
      Dim bRunning As Boolean = False

      ' The scan stops at the first running task; a single one is enough for the stronger warning.
      For iLoop = 0 To iUBound
        If poTaskFun.aTasks(iLoop).iStatus = TasksFun.Qualanix_E_TaskStatus.Running Then
          bRunning = True
          Exit For
        End If
      Next

      If bRunning Then
        If MessageBox.Show("有任务正在执行中，确定要退出吗？", psTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
          e.Cancel = True
          Exit Sub
        End If
      Else
        If MessageBox.Show("确定要退出吗？", psTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = System.Windows.Forms.DialogResult.No Then
          e.Cancel = True
          Exit Sub
        End If
      End If

    Catch ex As Exception
      ' An exception here leaves e.Cancel untouched, so the form still closes after the error is
      ' shown.
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "退出任务管理系统时出错", "", True, True)
    End Try

  End Sub

  Private Sub Frm_Tasks_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
    Me.Icon = My.Resources.Logo  '设置图标
    Me.Text = psTitle  '设置Title

    ' InitControls must run first: it rebuilds the five columns that LoadTaskList fills, and it
    ' sets the mode radio button, which may already enable the timer.
    InitControls()
    LoadTaskList()
  End Sub

  Private Sub Frm_Tasks_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
    Me.Text = psTitle  '设置Title

    ' Runs after Load has filled the list, so an unregistered copy shows briefly and then closes.
    If Not poTaskFun.IsRegistered Then
      Me.Close()
    End If

  End Sub

  Private Sub tcTasks_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tcTasks.SelectedIndexChanged
    ' The log file list is refreshed only when the second tab is opened, so files written
    ' meanwhile appear.
    If Me.tcTasks.SelectedIndex = 1 Then
      Me.flbLogFiles.Refresh()
    End If
  End Sub

  Private Sub TimerTasks_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TimerTasks.Tick
    Me.CheckTasks()
  End Sub

  Private Sub btnEdit_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnEdit.Click

    Try
      ' An unregistered copy ignores the button; LoadTaskList has also disabled it.
      If Not poTaskFun.IsRegistered Then Exit Sub

      If Me.lvTask.SelectedItems.Count > 0 Then
        psTaskCode = Me.lvTask.SelectedItems(0).Text
      Else
        ' An empty code is passed to the edit form when no row is selected.
        psTaskCode = ""
      End If

      ShowTaskEditForm(New Frm_TaskEdit, psTaskCode)

      ' The list is reloaded only when the edit form reports a change, and a service in service
      ' mode is restarted so it picks up the edited tasks.
      If pbTaskEdit Then
        LoadTaskList()
        If rbtnRunAsService.Checked Then
          RestartService()
        End If
      End If
    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "编辑任务时出错", "", True, True)
    End Try

  End Sub

  Private Sub btnDelete_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnDelete.Click

    Try
      If Me.lvTask.SelectedItems.Count > 0 Then
        psTaskCode = Me.lvTask.SelectedItems(0).Text
        If MessageBox.Show("确定要删除选择的任务[ " & psTaskCode & " ]吗？", psTitle, MessageBoxButtons.YesNo, MessageBoxIcon.Question) = Windows.Forms.DialogResult.Yes Then
          ' After deleting, the array is read again before reloading, so the list mirrors the
          ' stored tasks rather than the old array.
          poTaskFun.DeleteTask(psTaskCode)
          poTaskFun.ReadTasksToArray()
          LoadTaskList()
        End If
      Else
        MessageBox.Show("请先选择一个任务", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      End If
    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "删除任务时出错", "", True, True)
    End Try

  End Sub

  Private Sub lvTask_ColumnClick(ByVal sender As Object, ByVal e As System.Windows.Forms.ColumnClickEventArgs) Handles lvTask.ColumnClick

    Try

      ' The comparer is built for the clicked column, and its order is taken from the list's
      ' current Sorting before that is flipped, so each click alternates the order.
      Dim lvwColumnSorter As New ListViewColumnSort(e.Column)
      Dim iLoop As Integer
      Dim sAsc As String = " △"
      Dim sDESC As String = " ▽"

      For iLoop = 0 To Me.lvTask.Columns.Count - 1
        ' Both markers are stripped from every header first, so only the clicked column ends up
        ' with one.
        Me.lvTask.Columns(iLoop).Text = Me.lvTask.Columns(iLoop).Text.Replace(sAsc, "")
        Me.lvTask.Columns(iLoop).Text = Me.lvTask.Columns(iLoop).Text.Replace(sDESC, "")
      Next

      lvwColumnSorter.bAscending = (Me.lvTask.Sorting = Windows.Forms.SortOrder.Ascending)
      If lvwColumnSorter.bAscending Then
        Me.lvTask.Sorting = Windows.Forms.SortOrder.Descending
        Me.lvTask.Columns(e.Column).Text = Me.lvTask.Columns(e.Column).Text & sAsc
      Else
        Me.lvTask.Sorting = Windows.Forms.SortOrder.Ascending
        Me.lvTask.Columns(e.Column).Text = Me.lvTask.Columns(e.Column).Text & sDESC
      End If
      ' Assigning the comparer sorts the rows once; clearing it straight after leaves later row
      ' additions to the list's Sorting setting alone.
      Me.lvTask.ListViewItemSorter = lvwColumnSorter
      Me.lvTask.ListViewItemSorter = Nothing
    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "任务信息按【" & Me.lvTask.Columns(e.Column).Text & "】排序时出错", "", True, True)
    End Try

  End Sub

  Private Sub lvTask_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles lvTask.MouseDoubleClick

    Try
      If Me.lvTask.SelectedItems.Count > 0 Then
        psTaskCode = Me.lvTask.SelectedItems(0).Text

        ShowTaskEditForm(New Frm_TaskEdit, psTaskCode)
        If pbTaskEdit Then
          LoadTaskList()
          If rbtnRunAsService.Checked Then
            RestartService()
          End If
        End If
      End If
    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "编辑任务时出错", "", True, True)
    End Try

  End Sub

  Private Sub btnExecute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnExecute.Click
    Try
      If Me.lvTask.SelectedIndices.Count > 0 Then
        ' The row's code finds the task, since a sorted list no longer follows the task order.
        Me.piSelectedTaskIndex = Array.FindIndex(poTaskFun.aTasks, Function(t) t.sCode = Me.lvTask.SelectedItems(0).Text)
        ' The last-run column is stamped before the thread starts, so the list shows the manual
        ' start at once.
        Me.lvTask.SelectedItems(0).SubItems(1).Text = poEx.FmtDateTime(Now, True, "YYYY-MM-DD HH:NN:SS", False)
        Dim oThread As New Threading.Thread(AddressOf ExecuteTask)
        ' The index is boxed into the thread's Object argument and unboxed again in ExecuteTask.
        oThread.Start(Me.piSelectedTaskIndex)
      Else
        MessageBox.Show("请先选择一个任务", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
      End If
    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "执行任务时出错", "", True, True)
    End Try
  End Sub

  Private Sub btnClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnClose.Click
    Me.Close()
  End Sub

  Private Sub rbtnRunAsManual_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnRunAsManual.CheckedChanged
    If Me.rbtnRunAsManual.Checked Then
      ' Manual mode only stops the timer; nothing is installed or removed.
      Me.TimerTasks.Enabled = False
    End If
  End Sub

  Private Sub rbtnRunAsManual_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnRunAsManual.Click
    Me.SetRunMode(TasksFun.Qualanix_E_RunMode.RunAsManual)
  End Sub

  Private Sub rbtnRunAsService_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnRunAsService.CheckedChanged
    If Me.rbtnRunAsService.Checked Then
      ' In service mode the service runs the tasks, so the form's timer is stopped. When the
      ' button loses its check, the service is uninstalled.
      Me.TimerTasks.Enabled = False
    Else
      InstallService("UnInstall")
    End If
  End Sub

  Private Sub rbtnRunAsService_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnRunAsService.Click
    Me.SetRunMode(TasksFun.Qualanix_E_RunMode.RunAsService)
  End Sub

  Private Sub rbtnRunAsForm_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnRunAsForm.CheckedChanged
    If Me.rbtnRunAsForm.Checked Then
      If IsArray(poTaskFun.aTasks) Then
        ' A one-second interval matches the whole-second comparisons in CheckTasks.
        Me.TimerTasks.Interval = 1000
        ' The window starts now, so no task whose time has already passed is fired on the first
        ' tick.
        pdLastCheck = Now
        Me.TimerTasks.Enabled = True
      End If
    Else
      ' Leaving form mode removes the startup registry entry that AutoStartUp added.
      AutoStartUp("UnInstall")
    End If
  End Sub

  Private Sub rbtnRunAsForm_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbtnRunAsForm.Click
    Me.SetRunMode(TasksFun.Qualanix_E_RunMode.RunAsForm)
  End Sub

  Private Sub flbLogFiles_KeyUp(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles flbLogFiles.KeyUp
    Select Case e.KeyCode
      Case Windows.Forms.Keys.Enter
        ' Enter shows the chosen file, Delete removes it without asking, and F5 reloads the file
        ' list.
        Me.ReadLogFile(psLogPath & "\" & Me.flbLogFiles.FileName)
        Exit Sub

      Case Windows.Forms.Keys.Delete
        Me.DeleteLogFile(psLogPath & "\" & Me.flbLogFiles.FileName)
        Exit Sub

      Case Windows.Forms.Keys.F5
        Me.flbLogFiles.Refresh()
        Exit Sub

    End Select
  End Sub

  Private Sub flbLogFiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles flbLogFiles.SelectedIndexChanged
    Me.ReadLogFile(psLogPath & "\" & Me.flbLogFiles.FileName)
  End Sub

  Private Sub tsslEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsslEmail.Click
    Try
      ' Shell start opens the default mail program; any failure is silently ignored.
      System.Diagnostics.Process.Start("Mailto:tasks@mail.example")
    Catch ex As Exception

    End Try
  End Sub

  Private Sub InitControls()
    Try

      ' List rows take the height of the small images, so a 1 by 23 pixel list makes rows 23
      ' pixels tall without visible icons.
      Dim imlColumn As New ImageList

      imlColumn.ImageSize = New Size(1, 23)
      Me.lvTask.SmallImageList = imlColumn

      Me.lvTask.Items.Clear()
      Me.lvTask.Columns.Clear()

      ' Column order matters: CheckTasks and btnExecute_Click write to sub-items 1, 2 and 3 by
      ' position, meaning last run, next run and status.
      Me.lvTask.Columns.Add("TaskCode", "任务编号", 80, HorizontalAlignment.Center, 0)
      Me.lvTask.Columns.Add("LastExecuteTime", "上次执行时间", 150, HorizontalAlignment.Center, 0)
      Me.lvTask.Columns.Add("NextExecuteTime", "下次执行时间", 150, HorizontalAlignment.Center, 0)
      Me.lvTask.Columns.Add("Status", "运行状态", 80, HorizontalAlignment.Center, 0)
      Me.lvTask.Columns.Add("Descript", "任务描述", 225, HorizontalAlignment.Center, 0)

      Me.tsslStatus.Text = psTitle
      Me.tsslVersion.Text = String.Format("Version: {0}", My.Application.Info.Version.ToString)

      '根据运行方式设置当前进入系统时的单选框及是否启动定时器
      Select Case poTaskFun.GetTask_RunMode()
        Case TasksFun.Qualanix_E_RunMode.RunAsService
          rbtnRunAsService.Checked = True
        Case TasksFun.Qualanix_E_RunMode.RunAsForm
          rbtnRunAsForm.Checked = True
        Case Else
          Me.rbtnRunAsManual.Checked = True

      End Select

      ' The folder is created so that the file list always has a valid path to show.
      If Not IO.Directory.Exists(psLogPath) Then
        IO.Directory.CreateDirectory(psLogPath)
      End If
      Me.flbLogFiles.Path = psLogPath
      Me.flbLogFiles.Pattern = "*.log"

    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "初始化控件时出错", "", True, True)
    End Try
  End Sub

  Private Sub LoadTaskList()
    Try
      Dim iLoop As Integer
      Dim sStatus As String

      Me.lvTask.Items.Clear()
      ' An unregistered copy still lists the tasks but cannot edit, run or delete them.
      If Not poTaskFun.IsRegistered Then
        Me.btnEdit.Enabled = False
        Me.btnExecute.Enabled = False
        Me.btnDelete.Enabled = False
      End If

      ' Without a task array the timer is stopped, since CheckTasks reads aTasks.Length and would
      ' fail on every tick.
      If Not IsArray(poTaskFun.aTasks) Then
        Me.TimerTasks.Enabled = False
        Exit Sub
      End If


      If poTaskFun.aTasks.Length > 0 Then
        Dim iUBound As Integer = poTaskFun.aTasks.Length - 1

        sStatus = ""
        For iLoop = 0 To iUBound
          ' Each row is keyed by its task code: a sorted list inserts rows in its own order.
          Dim oItem As ListViewItem = Me.lvTask.Items.Add(poTaskFun.aTasks(iLoop).sCode, poTaskFun.aTasks(iLoop).sCode, -1)
          oItem.SubItems.Add(poTaskFun.aTasks(iLoop).ExecuteTime.sLastExecuteTime)
          oItem.SubItems.Add(poTaskFun.aTasks(iLoop).ExecuteTime.sNextExecuteTime)

          sStatus = ""
          Select Case poTaskFun.aTasks(iLoop).iStatus
            Case TasksFun.Qualanix_E_TaskStatus.Normal
              sStatus = "正常"

            Case TasksFun.Qualanix_E_TaskStatus.Waiting
              sStatus = "等待执行"

            Case TasksFun.Qualanix_E_TaskStatus.Running
              sStatus = "运行中"

            Case TasksFun.Qualanix_E_TaskStatus.Wrong
              sStatus = "出错"

            Case TasksFun.Qualanix_E_TaskStatus.Stoped
              sStatus = "停止"

            ' Any status value outside the five known ones shows as unknown.
            Case Else
              sStatus = "未知"

          End Select

          oItem.SubItems.Add(sStatus)
          oItem.SubItems.Add(poTaskFun.aTasks(iLoop).sDesc)
        Next
      End If

    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "加载备份任务列表时出错", "", True, True)
    End Try
  End Sub

  Private Sub CheckTasks()
    Try
      '检测任务是否已到运行时间
      Dim iLoop As Integer
      Dim sStatus As String

      ' An empty array gives an upper bound of -1, so the loop does not run and only pdLastCheck
      ' moves on.
      Dim iUBound As Integer = poTaskFun.aTasks.Length - 1
      Dim tmExec As Date

      sStatus = ""
      ' Converting Now through its string form drops the milliseconds, so the comparisons below
      ' work in whole seconds.
      tmExec = CType(Now.ToString, Date)

      For iLoop = 0 To iUBound
        ' Tasks whose next run time is blank or not a date are never fired from here.
        If Not IsDate(poTaskFun.aTasks(iLoop).ExecuteTime.sNextExecuteTime) Then
          Continue For
        End If

        ' A task fires when its next run time fell in the seconds since the last check, so a tick
        ' that skips a second still starts the task.
        Dim tmNext As Date = CType(poTaskFun.aTasks(iLoop).ExecuteTime.sNextExecuteTime, Date)
        ' Example: last check at 10:00:00, this tick at 10:00:02 and next run at 10:00:01; since
        ' 10:00:01 is after 10:00:00 and not after 10:00:02, the task fires on this tick.
        If tmNext > pdLastCheck And tmNext <= tmExec Then
          ' The row is found by task code, which works whatever order the list is sorted in.
          Dim oItem As ListViewItem = Me.lvTask.Items(poTaskFun.aTasks(iLoop).sCode)
          oItem.SubItems(1).Text = poTaskFun.aTasks(iLoop).ExecuteTime.sNextExecuteTime
          ' The next-run column shows the value that GetNextExecuteTime returns for the task's
          ' schedule.
          oItem.SubItems(2).Text = poTaskFun.GetNextExecuteTime(poTaskFun.aTasks(iLoop).ExecuteTime)


          Select Case poTaskFun.aTasks(iLoop).iStatus
            Case TasksFun.Qualanix_E_TaskStatus.Normal
              sStatus = "正常"

            Case TasksFun.Qualanix_E_TaskStatus.Waiting
              sStatus = "等待执行"

            Case TasksFun.Qualanix_E_TaskStatus.Running
              sStatus = "运行中"

            Case TasksFun.Qualanix_E_TaskStatus.Wrong
              sStatus = "出错"

            Case TasksFun.Qualanix_E_TaskStatus.Stoped
              sStatus = "停止"

            Case Else
              sStatus = "未知"

          End Select
          oItem.SubItems(3).Text = sStatus

          ' Each thread is handed its own task index, since the field changes with each later match.
          Me.piSelectedTaskIndex = iLoop
          Dim oThread As New Threading.Thread(AddressOf ExecuteTask)
          oThread.Start(iLoop)

        End If
      Next
      ' Moving the bound to this tick's time keeps a task from firing twice: the next window
      ' starts just after tmExec.
      pdLastCheck = tmExec

    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "检测任务是否已到运行时间时出错", "", True, True)
    End Try
  End Sub

  Private Sub ExecuteTask(ByVal oTaskIndex As Object)
    ' Runs on a worker thread, with the boxed index from the thread start turned back into an
    ' Integer.
    poTaskFun.ExecuteTask(CInt(oTaskIndex))
  End Sub

  Private Sub ReadLogFile(ByVal sFile As String)
    Try
      ' A missing file leaves the text box showing its previous content.
      If IO.File.Exists(sFile) Then
        Me.rtxtLogContent.Text = IO.File.ReadAllText(sFile)
      End If
    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "查看日志内容时出错", "", True, True)
    End Try
  End Sub

  Private Sub DeleteLogFile(ByVal sFile As String)
    Try
      If IO.File.Exists(sFile) Then
        IO.File.Delete(sFile)
        ' The list is reloaded so the deleted file disappears from it.
        Me.flbLogFiles.Refresh()
      End If
    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "删除日志文件时出错", "", True, True)
    End Try
  End Sub

  ''' <summary>
  ''' 设置运行方式
  ''' </summary>
  ''' <param name="iRunMode"></param>
  ''' <remarks></remarks>
  Private Sub SetRunMode(ByVal iRunMode As TasksFun.Qualanix_E_RunMode)

    ' Manual mode is saved at once; service and form mode are saved only after their install step
    ' succeeds, so a failed install leaves the stored mode unchanged.
    Select Case iRunMode
      Case TasksFun.Qualanix_E_RunMode.RunAsManual

      Case TasksFun.Qualanix_E_RunMode.RunAsService
        If Not InstallService("Install") Then
          Exit Sub
        End If
      Case TasksFun.Qualanix_E_RunMode.RunAsForm
        If Not AutoStartUp("Install") Then
          Exit Sub
        End If
    End Select

    poTaskFun.SaveTask_RunMode(iRunMode)

  End Sub

  ''' <summary>
  ''' Returns True only when the service ends up installed, for Install, or removed, for UnInstall.
  ''' Any other operation name leaves the False set at the start.
  ''' </summary>
  Private Function InstallService(Optional ByVal sOP As String = "Install") As Boolean
    Try
      InstallService = False

      Dim sServiceName As String = ""
      Dim sServiceFileName As String = ""
      Dim sSetupFileName As String = ""
      Dim sInstallUtilFileName As String = ""


      ' The install tool, service name, setup file and service file are read back from these
      ' arguments after the call.
      If Not GetServiceInfo(poTaskFun.piTaskType, sInstallUtilFileName, sServiceName, sSetupFileName, sServiceFileName) Then
        MessageBox.Show("相关服务配置信息不存在，设置失败。", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        InstallService = False
        Exit Function
      End If

      If Not IO.File.Exists(sInstallUtilFileName) Then
        MessageBox.Show("Windows服务安装/卸载程序‘InstallUtil.exe’不存在，设置失败。", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        InstallService = False
        Exit Function
      End If

      If Not IO.File.Exists(sSetupFileName) Then
        MessageBox.Show("服务程序‘" & sSetupFileName & "’不存在，设置失败。", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        InstallService = False
        Exit Function
      End If

      Dim oProcessInfo As New ProcessStartInfo(sInstallUtilFileName)

      ' Upper-casing both sides makes the operation name case-insensitive.
      Select Case sOP.ToUpper
        Case "Install".ToUpper
          ' The install tool runs only when the service is missing, with the quoted setup path,
          ' hidden, for at most 60 seconds.
          If Not poTaskFun.gen.IsWindowsServiceInstalled(sServiceName, True) Then
            oProcessInfo.Arguments = """" & sSetupFileName & """"
            oProcessInfo.CreateNoWindow = True
            oProcessInfo.WindowStyle = ProcessWindowStyle.Hidden

            Dim oProcess As Process = Process.Start(oProcessInfo)
            oProcess.WaitForExit(60000)
            oProcess.Close()
            oProcess.Dispose()

          End If

          ' Success is judged by asking whether the service now exists, not by the tool's exit; an
          ' existing service is started if it is not running.
          If poTaskFun.gen.IsWindowsServiceInstalled(sServiceName, True) Then
            Dim oService As New System.ServiceProcess.ServiceController(sServiceName)
            If oService.Status <> ServiceProcess.ServiceControllerStatus.Running Then
              oService.Start()
            End If
            oService.Dispose()
            InstallService = True

          Else
            MessageBox.Show("服务安装失败。", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            InstallService = False
            Exit Function
          End If

        Case "UnInstall".ToUpper
          ' The /u switch makes the install tool remove the service; success means the service is
          ' gone afterwards.
          oProcessInfo.Arguments = "/u """ & sSetupFileName & """"
          oProcessInfo.CreateNoWindow = True
          oProcessInfo.WindowStyle = ProcessWindowStyle.Hidden

          Dim oProcess As Process = Process.Start(oProcessInfo)
          oProcess.WaitForExit(60000)
          oProcess.Close()
          oProcess.Dispose()

          If Not poTaskFun.gen.IsWindowsServiceInstalled(sServiceName, True) Then
            InstallService = True
            Exit Function
          Else
            InstallService = False
            Exit Function
          End If

      End Select

    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "安装或卸载服务时出错", "", True, True)
      ' An exception counts as failure, so SetRunMode does not save the new mode.
      Return False
    End Try

  End Function

  Private Sub RestartService()
    Try
      Dim sServiceName As String = ""
      Dim sServiceFileName As String = ""
      Dim sSetupFileName As String = ""
      Dim sInstallUtilFileName As String = ""

      ' GetServiceInfo's result is ignored here; an empty service name alone stops the restart.
      GetServiceInfo(poTaskFun.piTaskType, sInstallUtilFileName, sServiceName, sSetupFileName, sServiceFileName)
      If String.IsNullOrEmpty(sServiceName) Then
        Exit Sub
      End If
      Dim oProcessInfo As New ProcessStartInfo("net")
      Dim oProcess As New Process

      oProcessInfo.CreateNoWindow = True
      oProcessInfo.WindowStyle = ProcessWindowStyle.Hidden
      ' Quotes are stripped from the name so it can be wrapped in quotes as one argument. Stop and
      ' start each wait up to 30 seconds.
      oProcessInfo.Arguments = "stop """ & sServiceName.Replace("""", "") & """"

      oProcess = Process.Start(oProcessInfo)
      oProcess.WaitForExit(30000)
      oProcess.Close()

      ' The same start info is reused, with only the argument changed from stop to start.
      oProcessInfo.Arguments = "start """ & sServiceName.Replace("""", "") & """"
      oProcess = Process.Start(oProcessInfo)
      oProcess.WaitForExit(30000)

      oProcess.Close()
      oProcess.Dispose()
    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "重启服务时出错", "", True, True)
    End Try
  End Sub

  Private Function AutoStartUp(Optional ByVal sOP As String = "Install") As Boolean
    Try
      Dim sServiceName As String = ""
      Dim sServiceFileName As String = ""
      Dim sSetupFileName As String = ""
      Dim sInstallUtilFileName As String = ""

      If Not GetServiceInfo(poTaskFun.piTaskType, sInstallUtilFileName, sServiceName, sSetupFileName, sServiceFileName) Then
        MessageBox.Show("相关配置信息不正确，设置失败。", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        AutoStartUp = False
        Exit Function
      End If

      Select Case sOP.ToUpper
        Case "Install".ToUpper
          ' Form mode is registered as a value under the machine's Run key, named after the
          ' service and holding the service file path.
          AutoStartUp = poTaskFun.gen.SetRegistryValue("HKEY_LOCAL_MACHINE\SOFTWARE\Microsoft\Windows\CurrentVersion\Run", sServiceName, sServiceFileName, False)
        Case "UnInstall".ToUpper
          ' DeleteValue throws when the value does not exist, and OpenSubKey gives Nothing when
          ' the key is missing; both end in the handler below, which returns False.
          My.Computer.Registry.LocalMachine.OpenSubKey("SOFTWARE\Microsoft\Windows\CurrentVersion\Run", True).DeleteValue(sServiceName)
          AutoStartUp = True
        Case Else
          AutoStartUp = False
      End Select

    Catch ex As Exception
      poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "设置或取消开机自动启动时出错", "", True, True)
      AutoStartUp = False
    End Try
  End Function

End Class
