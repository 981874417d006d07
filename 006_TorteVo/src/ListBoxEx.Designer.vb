<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ListBoxEx
    Inherits System.Windows.Forms.ListBox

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
        Me.cmsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.M_Add_Chars = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Add_File = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Add_Folder = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_TSS01 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_Del_Selected = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Add_DateTime = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMenu.SuspendLayout()
        Me.SuspendLayout()
        'cmsMenu
        Me.cmsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_Add_Chars, Me.M_Add_DateTime, Me.M_Add_File, Me.M_Add_Folder, Me.M_TSS01, Me.M_Del_Selected})
        Me.cmsMenu.Name = "cmsMenu"
        Me.cmsMenu.Size = New System.Drawing.Size(168, 120)
        'M_Add_Chars
        Me.M_Add_Chars.Name = "M_Add_Chars"
        Me.M_Add_Chars.Size = New System.Drawing.Size(167, 22)
        Me.M_Add_Chars.Text = "添加字符串  (&S)"
        'M_Add_File
        Me.M_Add_File.Name = "M_Add_File"
        Me.M_Add_File.Size = New System.Drawing.Size(167, 22)
        Me.M_Add_File.Text = "添加文件  (&F)"
        'M_Add_Folder
        Me.M_Add_Folder.Name = "M_Add_Folder"
        Me.M_Add_Folder.Size = New System.Drawing.Size(167, 22)
        Me.M_Add_Folder.Text = "添加文件夹  (&C)"
        'M_TSS01
        Me.M_TSS01.Name = "M_TSS01"
        Me.M_TSS01.Size = New System.Drawing.Size(164, 6)
        'M_Del_Selected
        Me.M_Del_Selected.Name = "M_Del_Selected"
        Me.M_Del_Selected.Size = New System.Drawing.Size(167, 22)
        Me.M_Del_Selected.Text = "删除选中项  (&D)"
        'M_Add_DateTime
        Me.M_Add_DateTime.Name = "M_Add_DateTime"
        Me.M_Add_DateTime.Size = New System.Drawing.Size(167, 22)
        Me.M_Add_DateTime.Text = "添加日期时间 (&T)"
        Me.cmsMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmsMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents M_Add_Folder As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Add_File As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Del_Selected As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_TSS01 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_Add_Chars As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Add_DateTime As System.Windows.Forms.ToolStripMenuItem

End Class
