<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CheckedListBoxEx
    Inherits System.Windows.Forms.CheckedListBox

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New(ByVal container As System.ComponentModel.IContainer)
        MyClass.New()

        'Necesario para admitir el Diseñador de Windows Forms
        If (container IsNot Nothing) Then
            container.Add(Me)
        End If

    End Sub

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'Llamada necesaria para el Diseñador de Windows Forms.
        Me.InitializeComponent()

    End Sub

    'Form reemplaza a Dispose para limpiar la lista de componentes.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Requerido por el Diseñador de Windows Forms
    Private components As System.ComponentModel.IContainer

    'NOTA: el Diseñador de Windows Forms necesita el siguiente procedimiento
    'Se puede modificar usando el Diseñador de Windows Forms.  
    'No lo modifique con el editor de código.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.cmsMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.M_Check_ALL = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Check_Invert = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Check_Not = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_TSS01 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_Check_Odd = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_Check_Even = New System.Windows.Forms.ToolStripMenuItem()
        Me.M_TSS02 = New System.Windows.Forms.ToolStripSeparator()
        Me.M_Check_Skip = New System.Windows.Forms.ToolStripMenuItem()
        Me.cmsMenu.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmsMenu
        '
        Me.cmsMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.M_Check_ALL, Me.M_Check_Invert, Me.M_Check_Not, Me.M_TSS01, Me.M_Check_Odd, Me.M_Check_Even, Me.M_TSS02, Me.M_Check_Skip})
        Me.cmsMenu.Name = "cmsMenu"
        Me.cmsMenu.Size = New System.Drawing.Size(163, 148)
        '
        'M_Check_ALL
        '
        Me.M_Check_ALL.Name = "M_Check_ALL"
        Me.M_Check_ALL.Size = New System.Drawing.Size(162, 22)
        Me.M_Check_ALL.Text = "全选  (&A)"
        '
        'M_Check_Invert
        '
        Me.M_Check_Invert.Name = "M_Check_Invert"
        Me.M_Check_Invert.Size = New System.Drawing.Size(162, 22)
        Me.M_Check_Invert.Text = "反选  (&I)"
        '
        'M_Check_Not
        '
        Me.M_Check_Not.Name = "M_Check_Not"
        Me.M_Check_Not.Size = New System.Drawing.Size(162, 22)
        Me.M_Check_Not.Text = "全不选  (&N)"
        '
        'M_TSS01
        '
        Me.M_TSS01.Name = "M_TSS01"
        Me.M_TSS01.Size = New System.Drawing.Size(180, 6)
        '
        'M_Check_Odd
        '
        Me.M_Check_Odd.Name = "M_Check_Odd"
        Me.M_Check_Odd.Size = New System.Drawing.Size(162, 22)
        Me.M_Check_Odd.Text = "选择奇数项  (&O)"
        '
        'M_Check_Even
        '
        Me.M_Check_Even.Name = "M_Check_Even"
        Me.M_Check_Even.Size = New System.Drawing.Size(162, 22)
        Me.M_Check_Even.Text = "选择偶数项  (&E)"
        '
        'M_TSS02
        '
        Me.M_TSS02.Name = "M_TSS02"
        Me.M_TSS02.Size = New System.Drawing.Size(180, 6)
        '
        'M_Check_Skip
        '
        Me.M_Check_Skip.Name = "M_Check_Skip"
        Me.M_Check_Skip.Size = New System.Drawing.Size(183, 22)
        Me.M_Check_Skip.Text = "隔项选择 (&S)"
        '
        'CheckedListBoxEx
        '
        Me.CheckOnClick = True
        Me.cmsMenu.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cmsMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents M_Check_ALL As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Check_Invert As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Check_Not As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_TSS01 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_Check_Odd As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_Check_Even As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents M_TSS02 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents M_Check_Skip As System.Windows.Forms.ToolStripMenuItem

End Class
