' Edits one task. On load it fetches the task record through the shared task helper, then embeds a
' type-specific detail form plus the execute-time and result-feedback forms as tab pages. Once the
' window is shown, the record's parts are pushed into those forms. Save checks each form in tab
' order, builds a new record from their values and hands it back to the helper, setting a shared
' flag on success. Closing the window closes the embedded forms picked by the same task type.
Imports CyteLix.TasksFun

Friend Class Frm_TaskEdit


#Region "变量"

    ''' <summary>
    ''' Filled in Load and read in Shown, so Load must run first; Save never writes back into it.
    ''' </summary>
    Private poTaskInfo As New Qualanix_S_TaskInformation

    ''' <summary>
    ''' Created with this window, but only the ones matching the task type are embedded and later
    ''' closed.
    ''' </summary>
    Dim oFrm_BackupFiles As New Frm_BackupFiles
    Dim oFrm_BackupDatabase As New Frm_BackupDatabase
    Dim oFrm_PlayMusic As New Frm_PlayMusic
    Dim oFrm_ExecuteTime As New Frm_ExecuteTime
    Dim oFrm_ResultFeedback As New Frm_ResultFeedback

#End Region


#Region "内部事件"
    Private Sub Frm_TaskEdit_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) _
        Handles Me.FormClosing

        ' Embedded child forms are closed explicitly, chosen by the same task-type switch used in
        ' Load.
        CloseForms()

    End Sub


    Private Sub Frm_TaskEdit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        Me.Icon = My.Resources.Logo

        '初始化任务编辑窗口打开方式
        pbTaskEdit = False

        ' Drops the first existing page before this task's forms are appended after whatever
        ' remains.
        If tcTaskEditForms.TabPages.Count > 0 Then
            tcTaskEditForms.TabPages.RemoveAt(0)
        End If

        poTaskInfo = poTaskFun.GetTaskInfo(psTaskCode)

        ' Each type gets its own detail form first, then the two shared forms, so tabs appear in
        ' this call order.
        Select Case poTaskFun.piTaskType

            Case Qualanix_E_TaskType.BackupFiles
                OpenFormInTabControl(oFrm_BackupFiles)
                OpenFormInTabControl(oFrm_ExecuteTime)
                OpenFormInTabControl(oFrm_ResultFeedback)

            Case Qualanix_E_TaskType.BackupDatabase
                OpenFormInTabControl(oFrm_BackupDatabase)
                OpenFormInTabControl(oFrm_ExecuteTime)
                OpenFormInTabControl(oFrm_ResultFeedback)

            Case Qualanix_E_TaskType.PlayMusic
                OpenFormInTabControl(oFrm_PlayMusic)
                OpenFormInTabControl(oFrm_ExecuteTime)
                OpenFormInTabControl(oFrm_ResultFeedback)

        End Select

        ' Each OpenFormInTabControl call leaves its new page selected, so this returns the view to
        ' the first tab.
        If tcTaskEditForms.TabPages.Count > 0 Then
            tcTaskEditForms.SelectedIndex = 0
        End If


    End Sub

    ''' <summary>
    ''' Runs after Load, when the record and embedded forms already exist.
    ''' </summary>
    Private Sub Frm_TaskEdit_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown

        '将任务信息显示在窗体上
        Select Case poTaskFun.piTaskType
            Case Qualanix_E_TaskType.BackupFiles
                oFrm_BackupFiles.SetInformation(poTaskInfo.bfTask)

                '执行时间
                oFrm_ExecuteTime.SetInformation(poTaskInfo.ExecuteTime)

                '结果反馈
                oFrm_ResultFeedback.SetInformation(poTaskInfo.Feedback)

            Case Qualanix_E_TaskType.BackupDatabase
                '备份数据库任务
                oFrm_BackupDatabase.SetInformation(poTaskInfo.bdTask)

                '执行时间
                oFrm_ExecuteTime.SetInformation(poTaskInfo.ExecuteTime)

                '结果反馈
                oFrm_ResultFeedback.SetInformation(poTaskInfo.Feedback)

            ' For this type only the two shared forms receive values.
            Case Qualanix_E_TaskType.PlayMusic
                '执行时间
                oFrm_ExecuteTime.SetInformation(poTaskInfo.ExecuteTime)

                '结果反馈
                oFrm_ResultFeedback.SetInformation(poTaskInfo.Feedback)

        End Select

    End Sub
#End Region


#Region "内部委托"

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        Me.Close()

    End Sub

    Private Sub btnSave_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSave.Click

        Try

            ' Starts False, so a type whose branch runs no checks, such as PlayMusic, never
            ' reaches the save step.
            Dim bIsOK As Boolean = False

            Select Case poTaskFun.piTaskType
                Case Qualanix_E_TaskType.BackupFiles
                    ' Checks stop at the first failing form. Because bIsOK is True at each And,
                    ' the result equals the next check's own value.
                    bIsOK = oFrm_BackupFiles.InputCheck
                    If bIsOK = False Then
                        Exit Sub
                    End If

                    '执行时间检测
                    bIsOK = bIsOK And oFrm_ExecuteTime.InputCheck()
                    If bIsOK = False Then
                        Exit Sub
                    End If

                    '结果反馈检测
                    bIsOK = bIsOK And oFrm_ResultFeedback.InputCheck

                Case Qualanix_E_TaskType.BackupDatabase
                    '备份数据库任务
                    bIsOK = oFrm_BackupDatabase.InputCheck
                    If bIsOK = False Then
                        Exit Sub
                    End If

                    '执行时间检测
                    bIsOK = bIsOK And oFrm_ExecuteTime.InputCheck()
                    If bIsOK = False Then
                        Exit Sub
                    End If

                    '结果反馈检测
                    bIsOK = bIsOK And oFrm_ResultFeedback.InputCheck()

                Case Qualanix_E_TaskType.PlayMusic

            End Select

            '保存
            If bIsOK = True Then

                ' A fresh record, so any field not assigned below keeps its default in what gets
                ' saved rather than the loaded value.
                Dim tTaskInfo As New Qualanix_S_TaskInformation
                Select Case poTaskFun.piTaskType
                    Case Qualanix_E_TaskType.BackupFiles
                        tTaskInfo.bfTask = oFrm_BackupFiles.GetInformation

                        tTaskInfo.sCode = tTaskInfo.bfTask.sCode
                        tTaskInfo.sDesc = tTaskInfo.bfTask.sDesc
                        ' Status is set to Invalid on every save of either backup type, whatever
                        ' the loaded record held.
                        tTaskInfo.iStatus = Qualanix_E_TaskStatus.Invalid

                    Case Qualanix_E_TaskType.BackupDatabase
                        tTaskInfo.bdTask = oFrm_BackupDatabase.GetInformation

                        tTaskInfo.sCode = tTaskInfo.bdTask.sCode
                        tTaskInfo.sDesc = tTaskInfo.bdTask.sDesc
                        tTaskInfo.iStatus = Qualanix_E_TaskStatus.Invalid

                    Case Qualanix_E_TaskType.PlayMusic

                End Select

                '执行时间
                tTaskInfo.ExecuteTime = oFrm_ExecuteTime.GetInformation

                '结果反馈
                tTaskInfo.Feedback = oFrm_ResultFeedback.GetInformation

                '将任务信息写入数据库
                poTaskFun.SaveTaskInfo(tTaskInfo)

                '初始化页面刷新
                pbTaskEdit = True

                MessageBox.Show("保存成功！", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)

            End If

        Catch ex As Exception
            ' The error is reported together with the current method's name.
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "保存任务时出错", "", True, True)
        End Try

    End Sub

    Private Sub CloseForms()

        Try

            ' Same switch as Load, so each form embedded there is closed here.
            Select Case poTaskFun.piTaskType

                Case Qualanix_E_TaskType.BackupFiles
                    oFrm_BackupFiles.Close()
                    oFrm_ExecuteTime.Close()
                    oFrm_ResultFeedback.Close()

                Case Qualanix_E_TaskType.BackupDatabase
                    oFrm_BackupDatabase.Close()
                    oFrm_ExecuteTime.Close()
                    oFrm_ResultFeedback.Close()

                Case Qualanix_E_TaskType.PlayMusic
                    oFrm_PlayMusic.Close()
                    oFrm_ExecuteTime.Close()
                    oFrm_ResultFeedback.Close()

            End Select

        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, _
                      "关闭打开的窗体时出错", "", True, True)

        End Try
    End Sub

    '对内部子窗体
    Public Sub OpenFormInTabControl(ByRef oForm As Form)
        Try

            ' A Maximized form is treated as already embedded; the matching tab is selected and
            ' nothing is added. If no tab title matches, it just returns.
            If oForm.WindowState = FormWindowState.Maximized Then
                Dim sFormText As String = oForm.Text
                For i As Integer = 0 To tcTaskEditForms.TabPages.Count - 1
                    If tcTaskEditForms.TabPages(i).Text = sFormText Then
                        tcTaskEditForms.SelectedIndex = i
                        Exit Sub
                    End If
                Next
                Exit Sub
            End If

            ' The page count before adding is the index the new page will take.
            Dim iIndex As Integer = tcTaskEditForms.TabPages.Count

            ' A WinForms form must stop being top-level before it can be added as a child control.
            oForm.TopLevel = False
            oForm.Visible = True
            oForm.FormBorderStyle = FormBorderStyle.None

            '给tabPage的标题加入空格符，防止多tabPage时标题被省略号替代
            tcTaskEditForms.TabPages.Add(New TabPage(" " + oForm.Text + " "))
            tcTaskEditForms.TabPages(iIndex).Name = oForm.Name

            '仅在居然打开的非首窗体出现提示信息
            If iIndex > 0 Then
                ' Only pages after the first get the tooltip; index 0 has none, while indexes 1
                ' and 2 do.
                tcTaskEditForms.TabPages(iIndex).ToolTipText = "双击关闭"
            End If
            '将窗体放入tabControl的相应tabPage中
            tcTaskEditForms.TabPages(iIndex).Controls.Add(oForm)
            tcTaskEditForms.SelectedIndex = iIndex
            ' The page was created empty, so item 0 is the form just added; Fill makes it follow
            ' the page's size.
            tcTaskEditForms.TabPages(iIndex).Controls.Item(0).Dock = DockStyle.Fill

            ' This state is the marker that the check at the top of this method uses on later
            ' calls.
            oForm.WindowState = FormWindowState.Maximized

        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, _
                      "将窗体置入TabControl中的TabPage里时出错", "", True, True)
        End Try

    End Sub

#End Region
End Class
