<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_Tasks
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
    Me.components = New System.ComponentModel.Container
    Me.TimerTasks = New System.Windows.Forms.Timer(Me.components)
    Me.ssStatusBar = New System.Windows.Forms.StatusStrip
    Me.tsslStatus = New System.Windows.Forms.ToolStripStatusLabel
    Me.tsslPoweredBy = New System.Windows.Forms.ToolStripStatusLabel
    Me.tsslEmail = New System.Windows.Forms.ToolStripStatusLabel
    Me.tsslVersion = New System.Windows.Forms.ToolStripStatusLabel
    Me.tcTasks = New System.Windows.Forms.TabControl
    Me.TabPage1 = New System.Windows.Forms.TabPage
    Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
    Me.lvTask = New System.Windows.Forms.ListView
    Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
    Me.btnEdit = New System.Windows.Forms.Button
    Me.btnDelete = New System.Windows.Forms.Button
    Me.btnExecute = New System.Windows.Forms.Button
    Me.btnClose = New System.Windows.Forms.Button
    Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
    Me.rbtnRunAsManual = New System.Windows.Forms.RadioButton
    Me.rbtnRunAsForm = New System.Windows.Forms.RadioButton
    Me.rbtnRunAsService = New System.Windows.Forms.RadioButton
    Me.TabPage2 = New System.Windows.Forms.TabPage
    Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
    Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
    Me.flbLogFiles = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox
    Me.Label1 = New System.Windows.Forms.Label
    Me.rtxtLogContent = New System.Windows.Forms.RichTextBox
    Me.ssStatusBar.SuspendLayout()
    Me.tcTasks.SuspendLayout()
    Me.TabPage1.SuspendLayout()
    Me.TableLayoutPanel1.SuspendLayout()
    Me.TableLayoutPanel2.SuspendLayout()
    Me.TableLayoutPanel5.SuspendLayout()
    Me.TabPage2.SuspendLayout()
    Me.TableLayoutPanel3.SuspendLayout()
    Me.TableLayoutPanel4.SuspendLayout()
    Me.SuspendLayout()
    '
    'TimerTasks
    '
    '
    'ssStatusBar
    '
    Me.ssStatusBar.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tsslStatus, Me.tsslPoweredBy, Me.tsslEmail, Me.tsslVersion})
    Me.ssStatusBar.Location = New System.Drawing.Point(0, 437)
    Me.ssStatusBar.Name = "ssStatusBar"
    Me.ssStatusBar.Size = New System.Drawing.Size(704, 25)
    Me.ssStatusBar.TabIndex = 8
    Me.ssStatusBar.Text = "工具栏"
    '
    'tsslStatus
    '
    Me.tsslStatus.Name = "tsslStatus"
    Me.tsslStatus.Size = New System.Drawing.Size(209, 20)
    Me.tsslStatus.Spring = True
    Me.tsslStatus.Text = "Hctc计划任务"
    Me.tsslStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'tsslPoweredBy
    '
    Me.tsslPoweredBy.AutoSize = False
    Me.tsslPoweredBy.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
    Me.tsslPoweredBy.Name = "tsslPoweredBy"
    Me.tsslPoweredBy.Size = New System.Drawing.Size(160, 20)
    Me.tsslPoweredBy.Text = "Powered By: Sample Team"
    '
    'tsslEmail
    '
    Me.tsslEmail.AutoSize = False
    Me.tsslEmail.AutoToolTip = True
    Me.tsslEmail.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
    Me.tsslEmail.IsLink = True
    Me.tsslEmail.LinkBehavior = System.Windows.Forms.LinkBehavior.HoverUnderline
    Me.tsslEmail.Name = "tsslEmail"
    Me.tsslEmail.Size = New System.Drawing.Size(200, 20)
    Me.tsslEmail.Text = "Email: tasks@mail.example"
    Me.tsslEmail.ToolTipText = "发邮件给我们"
    '
    'tsslVersion
    '
    Me.tsslVersion.AutoSize = False
    Me.tsslVersion.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
    Me.tsslVersion.Name = "tsslVersion"
    Me.tsslVersion.Size = New System.Drawing.Size(120, 20)
    Me.tsslVersion.Text = "Version: 1.0.0.0"
    '
    'tcTasks
    '
    Me.tcTasks.Controls.Add(Me.TabPage1)
    Me.tcTasks.Controls.Add(Me.TabPage2)
    Me.tcTasks.Dock = System.Windows.Forms.DockStyle.Fill
    Me.tcTasks.ItemSize = New System.Drawing.Size(62, 30)
    Me.tcTasks.Location = New System.Drawing.Point(0, 0)
    Me.tcTasks.Name = "tcTasks"
    Me.tcTasks.SelectedIndex = 0
    Me.tcTasks.Size = New System.Drawing.Size(704, 437)
    Me.tcTasks.TabIndex = 9
    '
    'TabPage1
    '
    Me.TabPage1.Controls.Add(Me.TableLayoutPanel1)
    Me.TabPage1.Location = New System.Drawing.Point(4, 34)
    Me.TabPage1.Name = "TabPage1"
    Me.TabPage1.Size = New System.Drawing.Size(696, 399)
    Me.TabPage1.TabIndex = 2
    Me.TabPage1.Text = "  任 务 列 表  "
    Me.TabPage1.UseVisualStyleBackColor = True
    '
    'TableLayoutPanel1
    '
    Me.TableLayoutPanel1.ColumnCount = 1
    Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel1.Controls.Add(Me.lvTask, 0, 0)
    Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 2)
    Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel5, 0, 1)
    Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
    Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
    Me.TableLayoutPanel1.RowCount = 3
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
    Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 45.0!))
    Me.TableLayoutPanel1.Size = New System.Drawing.Size(696, 399)
    Me.TableLayoutPanel1.TabIndex = 0
    '
    'lvTask
    '
    Me.lvTask.Dock = System.Windows.Forms.DockStyle.Fill
    Me.lvTask.FullRowSelect = True
    Me.lvTask.GridLines = True
    Me.lvTask.Location = New System.Drawing.Point(3, 3)
    Me.lvTask.MultiSelect = False
    Me.lvTask.Name = "lvTask"
    Me.lvTask.Size = New System.Drawing.Size(690, 318)
    Me.lvTask.TabIndex = 0
    Me.lvTask.UseCompatibleStateImageBehavior = False
    Me.lvTask.View = System.Windows.Forms.View.Details
    '
    'TableLayoutPanel2
    '
    Me.TableLayoutPanel2.ColumnCount = 6
    Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 106.0!))
    Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
    Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
    Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 150.0!))
    Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
    Me.TableLayoutPanel2.Controls.Add(Me.btnEdit, 1, 0)
    Me.TableLayoutPanel2.Controls.Add(Me.btnDelete, 3, 0)
    Me.TableLayoutPanel2.Controls.Add(Me.btnExecute, 2, 0)
    Me.TableLayoutPanel2.Controls.Add(Me.btnClose, 4, 0)
    Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 357)
    Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
    Me.TableLayoutPanel2.RowCount = 1
    Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel2.Size = New System.Drawing.Size(690, 39)
    Me.TableLayoutPanel2.TabIndex = 1
    '
    'btnEdit
    '
    Me.btnEdit.Dock = System.Windows.Forms.DockStyle.Left
    Me.btnEdit.Location = New System.Drawing.Point(70, 3)
    Me.btnEdit.Name = "btnEdit"
    Me.btnEdit.Size = New System.Drawing.Size(100, 33)
    Me.btnEdit.TabIndex = 0
    Me.btnEdit.Text = "新增/修改"
    Me.btnEdit.UseVisualStyleBackColor = True
    '
    'btnDelete
    '
    Me.btnDelete.Dock = System.Windows.Forms.DockStyle.Right
    Me.btnDelete.Location = New System.Drawing.Point(370, 3)
    Me.btnDelete.Name = "btnDelete"
    Me.btnDelete.Size = New System.Drawing.Size(100, 33)
    Me.btnDelete.TabIndex = 0
    Me.btnDelete.Text = "删  除"
    Me.btnDelete.UseVisualStyleBackColor = True
    '
    'btnExecute
    '
    Me.btnExecute.Dock = System.Windows.Forms.DockStyle.Right
    Me.btnExecute.Location = New System.Drawing.Point(220, 3)
    Me.btnExecute.Name = "btnExecute"
    Me.btnExecute.Size = New System.Drawing.Size(100, 33)
    Me.btnExecute.TabIndex = 1
    Me.btnExecute.Text = "执  行"
    Me.btnExecute.UseVisualStyleBackColor = True
    '
    'btnClose
    '
    Me.btnClose.Dock = System.Windows.Forms.DockStyle.Right
    Me.btnClose.Enabled = False
    Me.btnClose.Location = New System.Drawing.Point(520, 3)
    Me.btnClose.Name = "btnClose"
    Me.btnClose.Size = New System.Drawing.Size(100, 33)
    Me.btnClose.TabIndex = 2
    Me.btnClose.Text = "退  出"
    Me.btnClose.UseVisualStyleBackColor = True
    '
    'TableLayoutPanel5
    '
    Me.TableLayoutPanel5.ColumnCount = 3
    Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
    Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 180.0!))
    Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel5.Controls.Add(Me.rbtnRunAsManual, 0, 0)
    Me.TableLayoutPanel5.Controls.Add(Me.rbtnRunAsForm, 2, 0)
    Me.TableLayoutPanel5.Controls.Add(Me.rbtnRunAsService, 1, 0)
    Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 327)
    Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
    Me.TableLayoutPanel5.RowCount = 1
    Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel5.Size = New System.Drawing.Size(690, 24)
    Me.TableLayoutPanel5.TabIndex = 2
    '
    'rbtnRunAsManual
    '
    Me.rbtnRunAsManual.AutoSize = True
    Me.rbtnRunAsManual.Location = New System.Drawing.Point(3, 3)
    Me.rbtnRunAsManual.Name = "rbtnRunAsManual"
    Me.rbtnRunAsManual.Size = New System.Drawing.Size(131, 16)
    Me.rbtnRunAsManual.TabIndex = 2
    Me.rbtnRunAsManual.TabStop = True
    Me.rbtnRunAsManual.Text = "以手动形式启动任务"
    Me.rbtnRunAsManual.UseVisualStyleBackColor = True
    '
    'rbtnRunAsForm
    '
    Me.rbtnRunAsForm.AutoSize = True
    Me.rbtnRunAsForm.Location = New System.Drawing.Point(363, 3)
    Me.rbtnRunAsForm.Name = "rbtnRunAsForm"
    Me.rbtnRunAsForm.Size = New System.Drawing.Size(299, 16)
    Me.rbtnRunAsForm.TabIndex = 0
    Me.rbtnRunAsForm.TabStop = True
    Me.rbtnRunAsForm.Text = "以当前窗体形式开机自动启动程序并按计划执行任务"
    Me.rbtnRunAsForm.UseVisualStyleBackColor = True
    '
    'rbtnRunAsService
    '
    Me.rbtnRunAsService.AutoSize = True
    Me.rbtnRunAsService.Location = New System.Drawing.Point(183, 3)
    Me.rbtnRunAsService.Name = "rbtnRunAsService"
    Me.rbtnRunAsService.Size = New System.Drawing.Size(131, 16)
    Me.rbtnRunAsService.TabIndex = 1
    Me.rbtnRunAsService.TabStop = True
    Me.rbtnRunAsService.Text = "以服务形式启动任务"
    Me.rbtnRunAsService.UseVisualStyleBackColor = True
    '
    'TabPage2
    '
    Me.TabPage2.Controls.Add(Me.TableLayoutPanel3)
    Me.TabPage2.Location = New System.Drawing.Point(4, 34)
    Me.TabPage2.Name = "TabPage2"
    Me.TabPage2.Size = New System.Drawing.Size(696, 399)
    Me.TabPage2.TabIndex = 3
    Me.TabPage2.Text = " 日 志 查 看 "
    Me.TabPage2.UseVisualStyleBackColor = True
    '
    'TableLayoutPanel3
    '
    Me.TableLayoutPanel3.ColumnCount = 2
    Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
    Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 0, 0)
    Me.TableLayoutPanel3.Controls.Add(Me.rtxtLogContent, 1, 0)
    Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TableLayoutPanel3.Location = New System.Drawing.Point(0, 0)
    Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
    Me.TableLayoutPanel3.RowCount = 1
    Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel3.Size = New System.Drawing.Size(696, 399)
    Me.TableLayoutPanel3.TabIndex = 0
    '
    'TableLayoutPanel4
    '
    Me.TableLayoutPanel4.ColumnCount = 1
    Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel4.Controls.Add(Me.flbLogFiles, 0, 1)
    Me.TableLayoutPanel4.Controls.Add(Me.Label1, 0, 0)
    Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
    Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 3)
    Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
    Me.TableLayoutPanel4.RowCount = 2
    Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
    Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
    Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
    Me.TableLayoutPanel4.Size = New System.Drawing.Size(194, 393)
    Me.TableLayoutPanel4.TabIndex = 0
    '
    'flbLogFiles
    '
    Me.flbLogFiles.Dock = System.Windows.Forms.DockStyle.Fill
    Me.flbLogFiles.FormattingEnabled = True
    Me.flbLogFiles.HorizontalScrollbar = True
    Me.flbLogFiles.Location = New System.Drawing.Point(3, 33)
    Me.flbLogFiles.Name = "flbLogFiles"
    Me.flbLogFiles.Pattern = "*.log"
    Me.flbLogFiles.Size = New System.Drawing.Size(188, 352)
    Me.flbLogFiles.TabIndex = 0
    '
    'Label1
    '
    Me.Label1.AutoSize = True
    Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
    Me.Label1.Location = New System.Drawing.Point(3, 0)
    Me.Label1.Name = "Label1"
    Me.Label1.Size = New System.Drawing.Size(65, 30)
    Me.Label1.TabIndex = 1
    Me.Label1.Text = "日志文件："
    Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
    '
    'rtxtLogContent
    '
    Me.rtxtLogContent.BackColor = System.Drawing.Color.White
    Me.rtxtLogContent.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
    Me.rtxtLogContent.Dock = System.Windows.Forms.DockStyle.Fill
    Me.rtxtLogContent.Location = New System.Drawing.Point(203, 3)
    Me.rtxtLogContent.Name = "rtxtLogContent"
    Me.rtxtLogContent.ReadOnly = True
    Me.rtxtLogContent.Size = New System.Drawing.Size(490, 393)
    Me.rtxtLogContent.TabIndex = 1
    Me.rtxtLogContent.Text = ""
    '
    'Frm_Tasks
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.AutoSize = True
    Me.ClientSize = New System.Drawing.Size(704, 462)
    Me.Controls.Add(Me.tcTasks)
    Me.Controls.Add(Me.ssStatusBar)
    Me.Name = "Frm_Tasks"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Qualanix Tasks"
    Me.ssStatusBar.ResumeLayout(False)
    Me.ssStatusBar.PerformLayout()
    Me.tcTasks.ResumeLayout(False)
    Me.TabPage1.ResumeLayout(False)
    Me.TableLayoutPanel1.ResumeLayout(False)
    Me.TableLayoutPanel2.ResumeLayout(False)
    Me.TableLayoutPanel5.ResumeLayout(False)
    Me.TableLayoutPanel5.PerformLayout()
    Me.TabPage2.ResumeLayout(False)
    Me.TableLayoutPanel3.ResumeLayout(False)
    Me.TableLayoutPanel4.ResumeLayout(False)
    Me.TableLayoutPanel4.PerformLayout()
    Me.ResumeLayout(False)
    Me.PerformLayout()

  End Sub
  Friend WithEvents TimerTasks As System.Windows.Forms.Timer
  Friend WithEvents ssStatusBar As System.Windows.Forms.StatusStrip
  Friend WithEvents tsslStatus As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents tsslPoweredBy As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents tsslEmail As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents tsslVersion As System.Windows.Forms.ToolStripStatusLabel
  Friend WithEvents tcTasks As System.Windows.Forms.TabControl
  Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
  Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents lvTask As System.Windows.Forms.ListView
  Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents btnEdit As System.Windows.Forms.Button
  Friend WithEvents btnDelete As System.Windows.Forms.Button
  Friend WithEvents btnExecute As System.Windows.Forms.Button
  Friend WithEvents btnClose As System.Windows.Forms.Button
  Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
  Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents flbLogFiles As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
  Friend WithEvents Label1 As System.Windows.Forms.Label
  Friend WithEvents rtxtLogContent As System.Windows.Forms.RichTextBox
  Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
  Friend WithEvents rbtnRunAsForm As System.Windows.Forms.RadioButton
  Friend WithEvents rbtnRunAsService As System.Windows.Forms.RadioButton
  Friend WithEvents rbtnRunAsManual As System.Windows.Forms.RadioButton
End Class
