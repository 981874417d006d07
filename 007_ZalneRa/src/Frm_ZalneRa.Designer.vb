<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ZalneRa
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
        Me.tlpTaskForm = New System.Windows.Forms.TableLayoutPanel()
        Me.NotifyIconTasks = New System.Windows.Forms.NotifyIcon(Me.components)
        Me.SuspendLayout()
        '
        'tlpTaskForm
        '
        Me.tlpTaskForm.ColumnCount = 1
        Me.tlpTaskForm.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpTaskForm.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpTaskForm.Location = New System.Drawing.Point(0, 0)
        Me.tlpTaskForm.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpTaskForm.MinimumSize = New System.Drawing.Size(730, 500)
        Me.tlpTaskForm.Name = "tlpTaskForm"
        Me.tlpTaskForm.RowCount = 1
        Me.tlpTaskForm.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.tlpTaskForm.Size = New System.Drawing.Size(734, 502)
        Me.tlpTaskForm.TabIndex = 0
        '
        'NotifyIconTasks
        '
        Me.NotifyIconTasks.Text = "Qualanix Tasks"
        Me.NotifyIconTasks.Visible = True
        '
        'Frm_ZalneRa
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(734, 502)
        Me.Controls.Add(Me.tlpTaskForm)
        Me.MinimumSize = New System.Drawing.Size(750, 540)
        Me.Name = "Frm_ZalneRa"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Hctc计划任务"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpTaskForm As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents NotifyIconTasks As System.Windows.Forms.NotifyIcon
End Class
