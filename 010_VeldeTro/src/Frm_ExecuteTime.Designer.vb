<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ExecuteTime
    Inherits System.Windows.Forms.Form

    'Form 重写 Dispose，以清理组件列表。
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Windows 窗体设计器所必需的
    Private components As System.ComponentModel.IContainer

    '注意: 以下过程是 Windows 窗体设计器所必需的
    '可以使用 Windows 窗体设计器修改它。  
    '不要使用代码编辑器修改它。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.tlpExecuteTime = New System.Windows.Forms.TableLayoutPanel()
        Me.chklistDays = New ZalreNex.CheckedListBoxEx(Me.components)
        Me.chklistMinutes = New ZalreNex.CheckedListBoxEx(Me.components)
        Me.chklistMonths = New ZalreNex.CheckedListBoxEx(Me.components)
        Me.Label2 = New System.Windows.Forms.Label()
        Me.chklistYears = New ZalreNex.CheckedListBoxEx(Me.components)
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.chklistSeconds = New ZalreNex.CheckedListBoxEx(Me.components)
        Me.chklistWeeks = New ZalreNex.CheckedListBoxEx(Me.components)
        Me.rbtnCycleDate = New System.Windows.Forms.RadioButton()
        Me.rbtnCycleWeek = New System.Windows.Forms.RadioButton()
        Me.chklistHours = New ZalreNex.CheckedListBoxEx(Me.components)
        Me.Label6 = New System.Windows.Forms.Label()
        Me.ListBoxEx1 = New TorteVo.ListBoxEx(Me.components)
        Me.listOtherTime = New TorteVo.ListBoxEx(Me.components)
        Me.tlpExecuteTime.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpExecuteTime
        '
        Me.tlpExecuteTime.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.tlpExecuteTime.ColumnCount = 2
        Me.tlpExecuteTime.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpExecuteTime.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpExecuteTime.Controls.Add(Me.chklistDays, 1, 2)
        Me.tlpExecuteTime.Controls.Add(Me.chklistMinutes, 1, 5)
        Me.tlpExecuteTime.Controls.Add(Me.chklistMonths, 1, 1)
        Me.tlpExecuteTime.Controls.Add(Me.Label2, 0, 1)
        Me.tlpExecuteTime.Controls.Add(Me.chklistYears, 1, 0)
        Me.tlpExecuteTime.Controls.Add(Me.Label1, 0, 0)
        Me.tlpExecuteTime.Controls.Add(Me.Label3, 0, 4)
        Me.tlpExecuteTime.Controls.Add(Me.Label4, 0, 5)
        Me.tlpExecuteTime.Controls.Add(Me.Label5, 0, 6)
        Me.tlpExecuteTime.Controls.Add(Me.chklistSeconds, 1, 6)
        Me.tlpExecuteTime.Controls.Add(Me.chklistWeeks, 1, 3)
        Me.tlpExecuteTime.Controls.Add(Me.rbtnCycleDate, 0, 2)
        Me.tlpExecuteTime.Controls.Add(Me.rbtnCycleWeek, 0, 3)
        Me.tlpExecuteTime.Controls.Add(Me.chklistHours, 1, 4)
        Me.tlpExecuteTime.Controls.Add(Me.Label6, 0, 7)
        Me.tlpExecuteTime.Controls.Add(Me.listOtherTime, 1, 7)
        Me.tlpExecuteTime.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpExecuteTime.Location = New System.Drawing.Point(0, 10)
        Me.tlpExecuteTime.Name = "tlpExecuteTime"
        Me.tlpExecuteTime.RowCount = 8
        Me.tlpExecuteTime.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpExecuteTime.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpExecuteTime.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpExecuteTime.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.tlpExecuteTime.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
        Me.tlpExecuteTime.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpExecuteTime.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpExecuteTime.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpExecuteTime.Size = New System.Drawing.Size(752, 452)
        Me.tlpExecuteTime.TabIndex = 1
        '
        'chklistDays
        '
        Me.chklistDays.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.chklistDays.CheckOnClick = True
        Me.chklistDays.ColumnWidth = 50
        Me.chklistDays.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chklistDays.FormattingEnabled = True
        Me.chklistDays.Qualanix_EnableOddAndEven = True
        Me.chklistDays.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "月末"})
        Me.chklistDays.Location = New System.Drawing.Point(65, 56)
        Me.chklistDays.Margin = New System.Windows.Forms.Padding(3, 3, 3, 0)
        Me.chklistDays.MultiColumn = True
        Me.chklistDays.Name = "chklistDays"
        Me.chklistDays.Size = New System.Drawing.Size(683, 57)
        Me.chklistDays.TabIndex = 2
        '
        'chklistMinutes
        '
        Me.chklistMinutes.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.chklistMinutes.CheckOnClick = True
        Me.chklistMinutes.ColumnWidth = 48
        Me.chklistMinutes.Dock = System.Windows.Forms.DockStyle.Top
        Me.chklistMinutes.FormattingEnabled = True
        Me.chklistMinutes.Qualanix_EnableOddAndEven = True
        Me.chklistMinutes.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59"})
        Me.chklistMinutes.Location = New System.Drawing.Point(65, 189)
        Me.chklistMinutes.MultiColumn = True
        Me.chklistMinutes.Name = "chklistMinutes"
        Me.chklistMinutes.Size = New System.Drawing.Size(683, 80)
        Me.chklistMinutes.TabIndex = 5
        '
        'chklistMonths
        '
        Me.chklistMonths.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.chklistMonths.CheckOnClick = True
        Me.chklistMonths.ColumnWidth = 50
        Me.chklistMonths.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chklistMonths.FormattingEnabled = True
        Me.chklistMonths.Qualanix_EnableOddAndEven = True
        Me.chklistMonths.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"})
        Me.chklistMonths.Location = New System.Drawing.Point(65, 32)
        Me.chklistMonths.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.chklistMonths.MultiColumn = True
        Me.chklistMonths.Name = "chklistMonths"
        Me.chklistMonths.Size = New System.Drawing.Size(683, 17)
        Me.chklistMonths.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label2.Location = New System.Drawing.Point(4, 30)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(54, 19)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "月份："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chklistYears
        '
        Me.chklistYears.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.chklistYears.CheckOnClick = True
        Me.chklistYears.ColumnWidth = 58
        Me.chklistYears.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chklistYears.FormattingEnabled = True
        Me.chklistYears.Qualanix_EnableOddAndEven = True
        Me.chklistYears.Items.AddRange(New Object() {"2015", "2016", "2017", "2018", "2019", "2020", "2021", "2022", "2023", "2024"})
        Me.chklistYears.Location = New System.Drawing.Point(65, 6)
        Me.chklistYears.Margin = New System.Windows.Forms.Padding(3, 5, 3, 3)
        Me.chklistYears.MultiColumn = True
        Me.chklistYears.Name = "chklistYears"
        Me.chklistYears.Size = New System.Drawing.Size(683, 17)
        Me.chklistYears.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label1.Location = New System.Drawing.Point(4, 4)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(54, 19)
        Me.Label1.TabIndex = 1
        Me.Label1.Text = "年份："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label3.Location = New System.Drawing.Point(4, 140)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(54, 45)
        Me.Label3.TabIndex = 1
        Me.Label3.Text = "时钟："
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label4.Location = New System.Drawing.Point(4, 186)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 0, 3, 20)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(54, 80)
        Me.Label4.TabIndex = 1
        Me.Label4.Text = "分钟："
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label5.Location = New System.Drawing.Point(4, 287)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 0, 3, 20)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(54, 80)
        Me.Label5.TabIndex = 1
        Me.Label5.Text = "秒钟："
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'chklistSeconds
        '
        Me.chklistSeconds.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.chklistSeconds.CheckOnClick = True
        Me.chklistSeconds.ColumnWidth = 48
        Me.chklistSeconds.Dock = System.Windows.Forms.DockStyle.Top
        Me.chklistSeconds.FormattingEnabled = True
        Me.chklistSeconds.Qualanix_EnableOddAndEven = True
        Me.chklistSeconds.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23", "24", "25", "26", "27", "28", "29", "30", "31", "32", "33", "34", "35", "36", "37", "38", "39", "40", "41", "42", "43", "44", "45", "46", "47", "48", "49", "50", "51", "52", "53", "54", "55", "56", "57", "58", "59"})
        Me.chklistSeconds.Location = New System.Drawing.Point(65, 290)
        Me.chklistSeconds.MultiColumn = True
        Me.chklistSeconds.Name = "chklistSeconds"
        Me.chklistSeconds.Size = New System.Drawing.Size(683, 80)
        Me.chklistSeconds.TabIndex = 6
        '
        'chklistWeeks
        '
        Me.chklistWeeks.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.chklistWeeks.CheckOnClick = True
        Me.chklistWeeks.ColumnWidth = 80
        Me.chklistWeeks.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chklistWeeks.FormattingEnabled = True
        Me.chklistWeeks.Qualanix_EnableOddAndEven = True
        Me.chklistWeeks.Items.AddRange(New Object() {"星期日", "星期一", "星期二", "星期三", "星期四", "星期五", "星期六"})
        Me.chklistWeeks.Location = New System.Drawing.Point(65, 120)
        Me.chklistWeeks.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chklistWeeks.MultiColumn = True
        Me.chklistWeeks.Name = "chklistWeeks"
        Me.chklistWeeks.Size = New System.Drawing.Size(683, 16)
        Me.chklistWeeks.TabIndex = 3
        '
        'rbtnCycleDate
        '
        Me.rbtnCycleDate.AutoSize = True
        Me.rbtnCycleDate.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbtnCycleDate.Location = New System.Drawing.Point(4, 56)
        Me.rbtnCycleDate.Name = "rbtnCycleDate"
        Me.rbtnCycleDate.Size = New System.Drawing.Size(54, 54)
        Me.rbtnCycleDate.TabIndex = 2
        Me.rbtnCycleDate.TabStop = True
        Me.rbtnCycleDate.Text = "日期"
        Me.rbtnCycleDate.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbtnCycleDate.UseVisualStyleBackColor = True
        '
        'rbtnCycleWeek
        '
        Me.rbtnCycleWeek.AutoSize = True
        Me.rbtnCycleWeek.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbtnCycleWeek.Location = New System.Drawing.Point(4, 117)
        Me.rbtnCycleWeek.Name = "rbtnCycleWeek"
        Me.rbtnCycleWeek.Size = New System.Drawing.Size(54, 19)
        Me.rbtnCycleWeek.TabIndex = 3
        Me.rbtnCycleWeek.TabStop = True
        Me.rbtnCycleWeek.Text = "周期"
        Me.rbtnCycleWeek.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbtnCycleWeek.UseVisualStyleBackColor = True
        '
        'chklistHours
        '
        Me.chklistHours.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.chklistHours.CheckOnClick = True
        Me.chklistHours.ColumnWidth = 48
        Me.chklistHours.Dock = System.Windows.Forms.DockStyle.Fill
        Me.chklistHours.FormattingEnabled = True
        Me.chklistHours.Qualanix_EnableOddAndEven = True
        Me.chklistHours.Items.AddRange(New Object() {"0", "1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12", "13", "14", "15", "16", "17", "18", "19", "20", "21", "22", "23"})
        Me.chklistHours.Location = New System.Drawing.Point(65, 143)
        Me.chklistHours.MultiColumn = True
        Me.chklistHours.Name = "chklistHours"
        Me.chklistHours.Size = New System.Drawing.Size(683, 39)
        Me.chklistHours.TabIndex = 4
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.Label6.Location = New System.Drawing.Point(4, 388)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(54, 63)
        Me.Label6.TabIndex = 7
        Me.Label6.Text = "其它："
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'ListBoxEx1
        '
        Me.ListBoxEx1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.ListBoxEx1.FormattingEnabled = True
        Me.ListBoxEx1.Qualanix_CharsPrompt = "请输入字符值"
        Me.ListBoxEx1.ItemHeight = 12
        Me.ListBoxEx1.Location = New System.Drawing.Point(3, 3)
        Me.ListBoxEx1.Name = "ListBoxEx1"
        Me.ListBoxEx1.Size = New System.Drawing.Size(359, 87)
        Me.ListBoxEx1.TabIndex = 0
        '
        'listOtherTime
        '
        Me.listOtherTime.ColumnWidth = 160
        Me.listOtherTime.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listOtherTime.Font = New System.Drawing.Font("宋体", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.listOtherTime.FormattingEnabled = True
        Me.listOtherTime.Qualanix_CharsPrompt = "请输入字符值"
        Me.listOtherTime.Qualanix_EnableMenu = True
        Me.listOtherTime.Qualanix_ItemType = TorteVo.ListBoxEx.ItemType.DateTime
        Me.listOtherTime.Location = New System.Drawing.Point(65, 391)
        Me.listOtherTime.MultiColumn = True
        Me.listOtherTime.Name = "listOtherTime"
        Me.listOtherTime.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.listOtherTime.Size = New System.Drawing.Size(683, 57)
        Me.listOtherTime.Sorted = True
        Me.listOtherTime.TabIndex = 8
        '
        'Frm_ExecuteTime
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(752, 462)
        Me.Controls.Add(Me.tlpExecuteTime)
        Me.Name = "Frm_ExecuteTime"
        Me.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.Text = "执行时间设置"
        Me.tlpExecuteTime.ResumeLayout(False)
        Me.tlpExecuteTime.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpExecuteTime As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chklistMinutes As ZalreNex.CheckedListBoxEx
    Friend WithEvents chklistMonths As ZalreNex.CheckedListBoxEx
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents chklistYears As ZalreNex.CheckedListBoxEx
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents chklistSeconds As ZalreNex.CheckedListBoxEx
    Friend WithEvents rbtnCycleDate As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnCycleWeek As System.Windows.Forms.RadioButton
    Friend WithEvents chklistDays As ZalreNex.CheckedListBoxEx
    Friend WithEvents chklistWeeks As ZalreNex.CheckedListBoxEx
    Friend WithEvents chklistHours As ZalreNex.CheckedListBoxEx
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents ListBoxEx1 As TorteVo.ListBoxEx
    Friend WithEvents listOtherTime As TorteVo.ListBoxEx
End Class
