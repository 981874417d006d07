' Provides a dialog for choosing when a task runs, as checked lists of years, months, days or
' weekdays, hours, minutes and seconds plus a list of extra times. Load fills every list and
' selects the date cycle, and the two cycle radio buttons route through Cycle_Changed so that only
' one of the day and weekday lists stays usable. A caller uses InputCheck to validate,
' GetInformation to build the execute-time structure (including its next run time from poTaskFun)
' and SetInformation to load a saved structure back into the controls.
Imports System.Windows.Forms
Imports CyteLix

Friend Class Frm_ExecuteTime
    ''' <summary>
    ''' When set to False, InputCheck accepts any input, including lists with nothing checked.
    ''' </summary>
    Public pbRequiredField As Boolean = True

    Private Sub Frm_ExecuteTime_Load(sender As Object, e As System.EventArgs) Handles MyBase.Load
        '初始化控件
        InitControls()
    End Sub

#Region "事件"
    Private Sub rbtnCycleDate_CheckedChanged(sender As Object, e As System.EventArgs) Handles rbtnCycleDate.CheckedChanged
        Cycle_Changed()
    End Sub

    Private Sub rbtnCycleWeek_CheckedChanged(sender As Object, e As System.EventArgs) Handles rbtnCycleWeek.CheckedChanged
        Cycle_Changed()
    End Sub
#End Region

#Region "方法"
    ''' <summary>
    ''' 初始化控件
    ''' </summary>
    Private Sub InitControls()
        '初始化控件
        Try
            ' The year list covers ten entries, from the current year Y through Y+9, so a saved
            ' year outside that window has no item to check.
            Dim iCurrentYear As Integer = Now.Year
            Dim iEndYear As Integer = iCurrentYear + 9
            Dim iYear As Integer
            chklistYears.Items.Clear()
            For iYear = iCurrentYear To iEndYear
                chklistYears.Items.Add(iYear.ToString(), False)
            Next
            chklistMonths.Items.Clear()
            For i As Integer = 1 To 12
                chklistMonths.Items.Add(i.ToString(), False)
            Next
            chklistDays.Items.Clear()
            For i As Integer = 1 To 31
                chklistDays.Items.Add(i.ToString(), False)
            Next
            ' Day 32 of the list is a month-end entry, placed after the 31 numeric days.
            chklistDays.Items.Add("月末", False)
            chklistWeeks.Items.Clear()
            ' Weekdays are added Sunday first, so Sunday is the first weekday item.
            chklistWeeks.Items.Add("星期日", False)
            chklistWeeks.Items.Add("星期一", False)
            chklistWeeks.Items.Add("星期二", False)
            chklistWeeks.Items.Add("星期三", False)
            chklistWeeks.Items.Add("星期四", False)
            chklistWeeks.Items.Add("星期五", False)
            chklistWeeks.Items.Add("星期六", False)
            chklistHours.Items.Clear()
            For i As Integer = 0 To 23
                chklistHours.Items.Add(i.ToString(), False)
            Next
            chklistMinutes.Items.Clear()
            For i As Integer = 0 To 59
                chklistMinutes.Items.Add(i.ToString(), False)
            Next
            chklistSeconds.Items.Clear()
            For i As Integer = 0 To 59
                chklistSeconds.Items.Add(i.ToString(), False)
            Next

            ' Setting this raises CheckedChanged, which runs Cycle_Changed and leaves the weekday
            ' list unchecked and disabled on first display.
            rbtnCycleDate.Checked = True

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, "初始化控件时出错", "", True, True)
        End Try
    End Sub
    ''' <summary>
    ''' 更改周期时，初始化周期、日期或星期
    ''' </summary>
    Private Sub Cycle_Changed()
        ' Clearing the list that is not in use before disabling it means GetInformation reads an
        ' empty value for that list rather than stale checks.
        If rbtnCycleDate.Checked Then
            '按日期
            chklistWeeks.Qualanix_CheckedItems(ZalreNex.CheckedListBoxEx.Qualanix_CheckType.CheckNot)
            chklistWeeks.Enabled = False
            chklistDays.Enabled = True
        ElseIf rbtnCycleWeek.Checked Then
            '按星期
            chklistDays.Qualanix_CheckedItems(ZalreNex.CheckedListBoxEx.Qualanix_CheckType.CheckNot)
            chklistDays.Enabled = False
            chklistWeeks.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' 输入检测时
    ''' </summary>
    Public Function InputCheck() As Boolean
        '输入检测时
        Try
            ' Checks run in a fixed order, and only the first empty list is reported and focused.
            If pbRequiredField = False Then
                Return True
            End If
            If chklistYears.Qualanix_ItemValues() = "" Then
                MessageBox.Show("【" & Me.Text & "】[年份]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                chklistYears.Focus()
                Return False
            End If
            If chklistMonths.Qualanix_ItemValues() = "" Then
                MessageBox.Show("【" & Me.Text & "】[月份]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                chklistMonths.Focus()
                Return False
            End If
            ' Only the list matching the selected cycle is required, and the other one was already
            ' emptied by Cycle_Changed.
            If rbtnCycleDate.Checked Then
                If chklistDays.Qualanix_ItemValues() = "" Then
                    MessageBox.Show("【" & Me.Text & "】[日期]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    chklistDays.Focus()
                    Return False
                End If
            End If
            If rbtnCycleWeek.Checked Then
                If chklistWeeks.Qualanix_ItemValues() = "" Then
                    MessageBox.Show("【" & Me.Text & "】[周期]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    chklistWeeks.Focus()
                    Return False
                End If
            End If
            If chklistHours.Qualanix_ItemValues() = "" Then
                MessageBox.Show("【" & Me.Text & "】[时钟]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                chklistHours.Focus()
                Return False
            End If
            If chklistMinutes.Qualanix_ItemValues() = "" Then
                MessageBox.Show("【" & Me.Text & "】[分钟]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                chklistMinutes.Focus()
                Return False
            End If
            If chklistSeconds.Qualanix_ItemValues() = "" Then
                MessageBox.Show("【" & Me.Text & "】[秒钟]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                chklistSeconds.Focus()
                Return False
            End If

            Return True

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, "检测输入项时出错", "", True, True)
            ' An exception counts as a failed check, so the caller does not proceed.
            Return False
        End Try
    End Function
    ''' <summary>
    ''' 获取执行时间配置信息
    ''' </summary>
    Public Function GetInformation() As TasksFun.Qualanix_S_TaskExecuteTime
        ' The structure is returned even when an exception occurs partway, so a caller may receive
        ' it with only some fields set.
        Dim oExecuteTime As New TasksFun.Qualanix_S_TaskExecuteTime
        Try
            oExecuteTime.sCode = psTaskCode
            ' With neither radio button checked, the cycle falls to "week".
            If rbtnCycleDate.Checked Then
                oExecuteTime.sCycle = "date"
            Else
                oExecuteTime.sCycle = "week"
            End If
            oExecuteTime.sYears = chklistYears.Qualanix_ItemValues()
            oExecuteTime.sMonths = chklistMonths.Qualanix_ItemValues()
            oExecuteTime.sDays = chklistDays.Qualanix_ItemValues()
            oExecuteTime.sWeeks = chklistWeeks.Qualanix_ItemValues()
            oExecuteTime.sHours = chklistHours.Qualanix_ItemValues()
            oExecuteTime.sMinutes = chklistMinutes.Qualanix_ItemValues()
            oExecuteTime.sSeconds = chklistSeconds.Qualanix_ItemValues()
            ' The last execute time is cleared before the next time is computed, so
            ' GetNextExecuteTime works only from the cycle and the checked values.
            oExecuteTime.sLastExecuteTime = ""
            oExecuteTime.sNextExecuteTime = poTaskFun.GetNextExecuteTime(oExecuteTime)
            ' Extra times are filled in after GetNextExecuteTime has run, so that call does not
            ' see this structure's other-times value.
            oExecuteTime.sOtherTimes = listOtherTime.Qualanix_ItemValues()
            Return oExecuteTime
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, "获取执行时间配置信息时出错", "", True, True)
            Return oExecuteTime
        End Try
    End Function
    ''' <summary>
    ''' 设置执行时间配置信息
    ''' </summary>
    Public Sub SetInformation(ByVal oStructure As TasksFun.Qualanix_S_TaskExecuteTime)
        '设置执行时间配置信息
        Try
            ' A structure without a code is treated as having no saved settings, and the controls
            ' keep their initial state.
            If oStructure.sCode Is Nothing Then
                Exit Sub
            End If
            ' The cycle is compared case-insensitively. Any value other than "date" selects the
            ' weekday cycle.
            If oStructure.sCycle.ToLower() = "date" Then
                ' The radio button is set before the lists are loaded because its change handler
                ' unchecks the unused list, which would otherwise wipe values loaded just before.
                rbtnCycleDate.Checked = True
            Else
                rbtnCycleWeek.Checked = True
            End If
            ' Each stored field is split on ";" to check the matching items. Both day and weekday
            ' values are applied whatever the cycle, so the disabled list can still show checks.
            chklistYears.Qualanix_LotCheckedItems(oStructure.sYears, ";")
            chklistMonths.Qualanix_LotCheckedItems(oStructure.sMonths, ";")
            chklistDays.Qualanix_LotCheckedItems(oStructure.sDays, ";")
            chklistWeeks.Qualanix_LotCheckedItems(oStructure.sWeeks, ";")
            chklistHours.Qualanix_LotCheckedItems(oStructure.sHours, ";")
            chklistMinutes.Qualanix_LotCheckedItems(oStructure.sMinutes, ";")
            chklistSeconds.Qualanix_LotCheckedItems(oStructure.sSeconds, ";")
            listOtherTime.Qualanix_LotAddItems(oStructure.sOtherTimes, ";", False)
        Catch ex As Exception
            ' A load error is reported and the controls stay as far as they were set.
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod().Name, "设置执行时间配置信息时出错", "", True, True)
        End Try
    End Sub
#End Region

End Class
