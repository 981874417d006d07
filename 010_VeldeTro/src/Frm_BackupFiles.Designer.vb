<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_BackupFiles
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
        Me.GroupBox6 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel9 = New System.Windows.Forms.TableLayoutPanel
        Me.Label32 = New System.Windows.Forms.Label
        Me.dtpLMTimeLT = New System.Windows.Forms.DateTimePicker
        Me.chkLMTimeLT = New System.Windows.Forms.CheckBox
        Me.chkLMTimeGT = New System.Windows.Forms.CheckBox
        Me.dtpLMTimeGT = New System.Windows.Forms.DateTimePicker
        Me.Label34 = New System.Windows.Forms.Label
        Me.GroupBox5 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel8 = New System.Windows.Forms.TableLayoutPanel
        Me.Label29 = New System.Windows.Forms.Label
        Me.Label30 = New System.Windows.Forms.Label
        Me.txtSizeLT = New SytaTo.TextBoxEx(Me.components)
        Me.txtSizeGT = New SytaTo.TextBoxEx(Me.components)
        Me.chkSizeLT = New System.Windows.Forms.CheckBox
        Me.chkSizeGT = New System.Windows.Forms.CheckBox
        Me.GroupBox4 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel7 = New System.Windows.Forms.TableLayoutPanel
        Me.Label25 = New System.Windows.Forms.Label
        Me.Label26 = New System.Windows.Forms.Label
        Me.rbtnNotBackupExt = New System.Windows.Forms.RadioButton
        Me.rbtnOnlyBackupExt = New System.Windows.Forms.RadioButton
        Me.cboNotBackupExt = New BrameTro.ComboBoxEx(Me.components)
        Me.cboOnlyBackupExt = New BrameTro.ComboBoxEx(Me.components)
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.tlpDstShare = New System.Windows.Forms.TableLayoutPanel
        Me.chkDstDisConnAndReConn = New System.Windows.Forms.CheckBox
        Me.Label13 = New System.Windows.Forms.Label
        Me.Label14 = New System.Windows.Forms.Label
        Me.txtDstUserID = New SytaTo.TextBoxEx(Me.components)
        Me.Label12 = New System.Windows.Forms.Label
        Me.Label11 = New System.Windows.Forms.Label
        Me.cboDstMappedDrive = New BrameTro.ComboBoxEx(Me.components)
        Me.txtDstMappedPath = New SytaTo.TextBoxEx(Me.components)
        Me.txtDstUserPwd = New SytaTo.TextBoxEx(Me.components)
        Me.chkDstAutoDisconnect = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel6 = New System.Windows.Forms.TableLayoutPanel
        Me.txtDstPath = New SytaTo.TextBoxEx(Me.components)
        Me.Label15 = New System.Windows.Forms.Label
        Me.Label16 = New System.Windows.Forms.Label
        Me.rbtnDstLocal = New System.Windows.Forms.RadioButton
        Me.rbtnDstShare = New System.Windows.Forms.RadioButton
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.tlpSrcShare = New System.Windows.Forms.TableLayoutPanel
        Me.Label7 = New System.Windows.Forms.Label
        Me.Label9 = New System.Windows.Forms.Label
        Me.chkSrcDisConnAndReConn = New System.Windows.Forms.CheckBox
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtSrcUserID = New SytaTo.TextBoxEx(Me.components)
        Me.cboSrcMappedDrive = New BrameTro.ComboBoxEx(Me.components)
        Me.Label8 = New System.Windows.Forms.Label
        Me.txtSrcMappedPath = New SytaTo.TextBoxEx(Me.components)
        Me.txtSrcUserPwd = New SytaTo.TextBoxEx(Me.components)
        Me.chkSrcAutoDisconnect = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.txtSrcPath = New SytaTo.TextBoxEx(Me.components)
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label10 = New System.Windows.Forms.Label
        Me.rbtnSrcLocal = New System.Windows.Forms.RadioButton
        Me.rbtnSrcShare = New System.Windows.Forms.RadioButton
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.rbtnDataTypeFile = New System.Windows.Forms.RadioButton
        Me.rbtnDataTypeFolder = New System.Windows.Forms.RadioButton
        Me.Label4 = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.txtTaskCode = New SytaTo.TextBoxEx(Me.components)
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.txtTaskDesc = New SytaTo.TextBoxEx(Me.components)
        Me.cboBackupType = New BrameTro.ComboBoxEx(Me.components)
        Me.Label3 = New System.Windows.Forms.Label
        Me.chkCompleteShutdown = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel10 = New System.Windows.Forms.TableLayoutPanel
        Me.GroupBox7 = New System.Windows.Forms.GroupBox
        Me.listOnlyBackupDoc = New TorteVo.ListBoxEx(Me.components)
        Me.GroupBox8 = New System.Windows.Forms.GroupBox
        Me.listNotBackupDoc = New TorteVo.ListBoxEx(Me.components)
        Me.tlpTaskSetting = New System.Windows.Forms.TableLayoutPanel
        Me.GroupBox3 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel11 = New System.Windows.Forms.TableLayoutPanel
        Me.Label17 = New System.Windows.Forms.Label
        Me.Label18 = New System.Windows.Forms.Label
        Me.Label20 = New System.Windows.Forms.Label
        Me.Label21 = New System.Windows.Forms.Label
        Me.cboNotBackupFolderNameContainChars = New BrameTro.ComboBoxEx(Me.components)
        Me.cboNotBackupFileNameContainChars = New BrameTro.ComboBoxEx(Me.components)
        Me.GroupBox6.SuspendLayout()
        Me.TableLayoutPanel9.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.TableLayoutPanel8.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.TableLayoutPanel7.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.tlpDstShare.SuspendLayout()
        Me.TableLayoutPanel6.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.tlpSrcShare.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel10.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.tlpTaskSetting.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.TableLayoutPanel11.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.TableLayoutPanel9)
        Me.GroupBox6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox6.Location = New System.Drawing.Point(3, 599)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(699, 79)
        Me.GroupBox6.TabIndex = 7
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "文件修改时间过滤"
        '
        'TableLayoutPanel9
        '
        Me.TableLayoutPanel9.ColumnCount = 3
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 200.0!))
        Me.TableLayoutPanel9.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel9.Controls.Add(Me.Label32, 2, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.dtpLMTimeLT, 1, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.chkLMTimeLT, 0, 0)
        Me.TableLayoutPanel9.Controls.Add(Me.chkLMTimeGT, 0, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.dtpLMTimeGT, 1, 1)
        Me.TableLayoutPanel9.Controls.Add(Me.Label34, 2, 1)
        Me.TableLayoutPanel9.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel9.Location = New System.Drawing.Point(3, 17)
        Me.TableLayoutPanel9.Name = "TableLayoutPanel9"
        Me.TableLayoutPanel9.RowCount = 2
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel9.Size = New System.Drawing.Size(693, 59)
        Me.TableLayoutPanel9.TabIndex = 0
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label32.Location = New System.Drawing.Point(313, 8)
        Me.Label32.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(77, 21)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "的文件不备份"
        '
        'dtpLMTimeLT
        '
        Me.dtpLMTimeLT.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        Me.dtpLMTimeLT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtpLMTimeLT.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpLMTimeLT.Location = New System.Drawing.Point(113, 3)
        Me.dtpLMTimeLT.Name = "dtpLMTimeLT"
        Me.dtpLMTimeLT.Size = New System.Drawing.Size(194, 21)
        Me.dtpLMTimeLT.TabIndex = 1
        '
        'chkLMTimeLT
        '
        Me.chkLMTimeLT.AutoSize = True
        Me.chkLMTimeLT.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkLMTimeLT.Location = New System.Drawing.Point(3, 3)
        Me.chkLMTimeLT.Name = "chkLMTimeLT"
        Me.chkLMTimeLT.Size = New System.Drawing.Size(96, 23)
        Me.chkLMTimeLT.TabIndex = 0
        Me.chkLMTimeLT.Text = "修改时间小于"
        Me.chkLMTimeLT.UseVisualStyleBackColor = True
        '
        'chkLMTimeGT
        '
        Me.chkLMTimeGT.AutoSize = True
        Me.chkLMTimeGT.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkLMTimeGT.Location = New System.Drawing.Point(3, 32)
        Me.chkLMTimeGT.Name = "chkLMTimeGT"
        Me.chkLMTimeGT.Size = New System.Drawing.Size(96, 24)
        Me.chkLMTimeGT.TabIndex = 2
        Me.chkLMTimeGT.Text = "修改时间大于"
        Me.chkLMTimeGT.UseVisualStyleBackColor = True
        '
        'dtpLMTimeGT
        '
        Me.dtpLMTimeGT.CustomFormat = "yyyy-MM-dd HH:mm:ss"
        Me.dtpLMTimeGT.Dock = System.Windows.Forms.DockStyle.Fill
        Me.dtpLMTimeGT.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpLMTimeGT.Location = New System.Drawing.Point(113, 32)
        Me.dtpLMTimeGT.Name = "dtpLMTimeGT"
        Me.dtpLMTimeGT.Size = New System.Drawing.Size(194, 21)
        Me.dtpLMTimeGT.TabIndex = 3
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label34.Location = New System.Drawing.Point(313, 37)
        Me.Label34.Margin = New System.Windows.Forms.Padding(3, 8, 3, 0)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(77, 22)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "的文件不备份"
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.TableLayoutPanel8)
        Me.GroupBox5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox5.Location = New System.Drawing.Point(3, 544)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(699, 49)
        Me.GroupBox5.TabIndex = 6
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "文件大小过滤"
        '
        'TableLayoutPanel8
        '
        Me.TableLayoutPanel8.ColumnCount = 6
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 130.0!))
        Me.TableLayoutPanel8.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.Controls.Add(Me.Label29, 2, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.Label30, 5, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.txtSizeLT, 1, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.txtSizeGT, 4, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.chkSizeLT, 0, 0)
        Me.TableLayoutPanel8.Controls.Add(Me.chkSizeGT, 3, 0)
        Me.TableLayoutPanel8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel8.Location = New System.Drawing.Point(3, 17)
        Me.TableLayoutPanel8.Name = "TableLayoutPanel8"
        Me.TableLayoutPanel8.RowCount = 1
        Me.TableLayoutPanel8.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel8.Size = New System.Drawing.Size(693, 29)
        Me.TableLayoutPanel8.TabIndex = 0
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(183, 6)
        Me.Label29.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(101, 12)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "MB的文件不备份，"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(563, 6)
        Me.Label30.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(89, 12)
        Me.Label30.TabIndex = 0
        Me.Label30.Text = "MB的文件不备份"
        '
        'txtSizeLT
        '
        Me.txtSizeLT.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtSizeLT.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.N_Number
        Me.txtSizeLT.Qualanix_Limits_Max = 0
        Me.txtSizeLT.Qualanix_Limits_Mini = 0
        Me.txtSizeLT.Location = New System.Drawing.Point(63, 3)
        Me.txtSizeLT.MaxLength = 9
        Me.txtSizeLT.Name = "txtSizeLT"
        Me.txtSizeLT.Size = New System.Drawing.Size(114, 21)
        Me.txtSizeLT.TabIndex = 1
        '
        'txtSizeGT
        '
        Me.txtSizeGT.Dock = System.Windows.Forms.DockStyle.Top
        Me.txtSizeGT.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.N_Number
        Me.txtSizeGT.Qualanix_Limits_Max = 0
        Me.txtSizeGT.Qualanix_Limits_Mini = 0
        Me.txtSizeGT.Location = New System.Drawing.Point(433, 3)
        Me.txtSizeGT.MaxLength = 9
        Me.txtSizeGT.Name = "txtSizeGT"
        Me.txtSizeGT.Size = New System.Drawing.Size(124, 21)
        Me.txtSizeGT.TabIndex = 1
        '
        'chkSizeLT
        '
        Me.chkSizeLT.AutoSize = True
        Me.chkSizeLT.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkSizeLT.Location = New System.Drawing.Point(3, 3)
        Me.chkSizeLT.Name = "chkSizeLT"
        Me.chkSizeLT.Size = New System.Drawing.Size(48, 23)
        Me.chkSizeLT.TabIndex = 0
        Me.chkSizeLT.Text = "小于"
        Me.chkSizeLT.UseVisualStyleBackColor = True
        '
        'chkSizeGT
        '
        Me.chkSizeGT.AutoSize = True
        Me.chkSizeGT.Dock = System.Windows.Forms.DockStyle.Right
        Me.chkSizeGT.Location = New System.Drawing.Point(379, 3)
        Me.chkSizeGT.Name = "chkSizeGT"
        Me.chkSizeGT.Size = New System.Drawing.Size(48, 23)
        Me.chkSizeGT.TabIndex = 0
        Me.chkSizeGT.Text = "大于"
        Me.chkSizeGT.UseVisualStyleBackColor = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.TableLayoutPanel7)
        Me.GroupBox4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox4.Location = New System.Drawing.Point(3, 459)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(699, 79)
        Me.GroupBox4.TabIndex = 5
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "后缀名过滤"
        '
        'TableLayoutPanel7
        '
        Me.TableLayoutPanel7.ColumnCount = 3
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel7.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 58.0!))
        Me.TableLayoutPanel7.Controls.Add(Me.Label25, 2, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.Label26, 2, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.rbtnNotBackupExt, 0, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.rbtnOnlyBackupExt, 0, 1)
        Me.TableLayoutPanel7.Controls.Add(Me.cboNotBackupExt, 1, 0)
        Me.TableLayoutPanel7.Controls.Add(Me.cboOnlyBackupExt, 1, 1)
        Me.TableLayoutPanel7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel7.Location = New System.Drawing.Point(3, 17)
        Me.TableLayoutPanel7.Name = "TableLayoutPanel7"
        Me.TableLayoutPanel7.RowCount = 2
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel7.Size = New System.Drawing.Size(693, 59)
        Me.TableLayoutPanel7.TabIndex = 0
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(638, 6)
        Me.Label25.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(41, 12)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "的文件"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(638, 35)
        Me.Label26.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(41, 12)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "的文件"
        '
        'rbtnNotBackupExt
        '
        Me.rbtnNotBackupExt.AutoSize = True
        Me.rbtnNotBackupExt.Location = New System.Drawing.Point(3, 3)
        Me.rbtnNotBackupExt.Name = "rbtnNotBackupExt"
        Me.rbtnNotBackupExt.Size = New System.Drawing.Size(107, 16)
        Me.rbtnNotBackupExt.TabIndex = 0
        Me.rbtnNotBackupExt.TabStop = True
        Me.rbtnNotBackupExt.Text = "不备份后缀名为"
        Me.rbtnNotBackupExt.UseVisualStyleBackColor = True
        '
        'rbtnOnlyBackupExt
        '
        Me.rbtnOnlyBackupExt.AutoSize = True
        Me.rbtnOnlyBackupExt.Location = New System.Drawing.Point(3, 32)
        Me.rbtnOnlyBackupExt.Name = "rbtnOnlyBackupExt"
        Me.rbtnOnlyBackupExt.Size = New System.Drawing.Size(107, 16)
        Me.rbtnOnlyBackupExt.TabIndex = 0
        Me.rbtnOnlyBackupExt.TabStop = True
        Me.rbtnOnlyBackupExt.Text = "只备份后缀名为"
        Me.rbtnOnlyBackupExt.UseVisualStyleBackColor = True
        '
        'cboNotBackupExt
        '
        Me.cboNotBackupExt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboNotBackupExt.FormattingEnabled = True
        Me.cboNotBackupExt.Qualanix_Limits_Max = 0
        Me.cboNotBackupExt.Qualanix_Limits_Mini = 0
        Me.cboNotBackupExt.Location = New System.Drawing.Point(123, 3)
        Me.cboNotBackupExt.Name = "cboNotBackupExt"
        Me.cboNotBackupExt.Size = New System.Drawing.Size(509, 20)
        Me.cboNotBackupExt.TabIndex = 1
        '
        'cboOnlyBackupExt
        '
        Me.cboOnlyBackupExt.Dock = System.Windows.Forms.DockStyle.Fill
        Me.cboOnlyBackupExt.FormattingEnabled = True
        Me.cboOnlyBackupExt.Qualanix_Limits_Max = 0
        Me.cboOnlyBackupExt.Qualanix_Limits_Mini = 0
        Me.cboOnlyBackupExt.Location = New System.Drawing.Point(123, 32)
        Me.cboOnlyBackupExt.Name = "cboOnlyBackupExt"
        Me.cboOnlyBackupExt.Size = New System.Drawing.Size(509, 20)
        Me.cboOnlyBackupExt.TabIndex = 1
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel5)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(3, 234)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(699, 134)
        Me.GroupBox2.TabIndex = 4
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "备份目的设置"
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel5.ColumnCount = 2
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.tlpDstShare, 1, 1)
        Me.TableLayoutPanel5.Controls.Add(Me.TableLayoutPanel6, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.rbtnDstLocal, 0, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.rbtnDstShare, 0, 1)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 17)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 2
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 83.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(693, 114)
        Me.TableLayoutPanel5.TabIndex = 2
        '
        'tlpDstShare
        '
        Me.tlpDstShare.ColumnCount = 4
        Me.tlpDstShare.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpDstShare.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.tlpDstShare.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpDstShare.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpDstShare.Controls.Add(Me.chkDstDisConnAndReConn, 0, 2)
        Me.tlpDstShare.Controls.Add(Me.Label13, 0, 1)
        Me.tlpDstShare.Controls.Add(Me.Label14, 2, 1)
        Me.tlpDstShare.Controls.Add(Me.txtDstUserID, 1, 1)
        Me.tlpDstShare.Controls.Add(Me.Label12, 2, 0)
        Me.tlpDstShare.Controls.Add(Me.Label11, 0, 0)
        Me.tlpDstShare.Controls.Add(Me.cboDstMappedDrive, 1, 0)
        Me.tlpDstShare.Controls.Add(Me.txtDstMappedPath, 3, 0)
        Me.tlpDstShare.Controls.Add(Me.txtDstUserPwd, 3, 1)
        Me.tlpDstShare.Controls.Add(Me.chkDstAutoDisconnect, 2, 2)
        Me.tlpDstShare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpDstShare.Location = New System.Drawing.Point(82, 30)
        Me.tlpDstShare.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpDstShare.Name = "tlpDstShare"
        Me.tlpDstShare.RowCount = 3
        Me.tlpDstShare.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpDstShare.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpDstShare.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpDstShare.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 20.0!))
        Me.tlpDstShare.Size = New System.Drawing.Size(610, 83)
        Me.tlpDstShare.TabIndex = 0
        '
        'chkDstDisConnAndReConn
        '
        Me.chkDstDisConnAndReConn.AutoSize = True
        Me.tlpDstShare.SetColumnSpan(Me.chkDstDisConnAndReConn, 2)
        Me.chkDstDisConnAndReConn.Location = New System.Drawing.Point(6, 62)
        Me.chkDstDisConnAndReConn.Margin = New System.Windows.Forms.Padding(6, 6, 3, 3)
        Me.chkDstDisConnAndReConn.Name = "chkDstDisConnAndReConn"
        Me.chkDstDisConnAndReConn.Size = New System.Drawing.Size(192, 16)
        Me.chkDstDisConnAndReConn.TabIndex = 7
        Me.chkDstDisConnAndReConn.Text = "当已连接时断开映射并重新连接"
        Me.chkDstDisConnAndReConn.UseVisualStyleBackColor = True
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(3, 34)
        Me.Label13.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(53, 12)
        Me.Label13.TabIndex = 0
        Me.Label13.Text = "用户名："
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(253, 34)
        Me.Label14.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(41, 12)
        Me.Label14.TabIndex = 0
        Me.Label14.Text = "密码："
        '
        'txtDstUserID
        '
        Me.txtDstUserID.Qualanix_Limits_Max = 0
        Me.txtDstUserID.Qualanix_Limits_Mini = 0
        Me.txtDstUserID.Location = New System.Drawing.Point(93, 31)
        Me.txtDstUserID.MaxLength = 100
        Me.txtDstUserID.Name = "txtDstUserID"
        Me.txtDstUserID.Size = New System.Drawing.Size(144, 21)
        Me.txtDstUserID.TabIndex = 5
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(253, 6)
        Me.Label12.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(89, 12)
        Me.Label12.TabIndex = 0
        Me.Label12.Text = "映射网络路径："
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(3, 6)
        Me.Label11.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(65, 12)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "映射盘符："
        '
        'cboDstMappedDrive
        '
        Me.cboDstMappedDrive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDstMappedDrive.Qualanix_Limits_Max = 0
        Me.cboDstMappedDrive.Qualanix_Limits_Mini = 0
        Me.cboDstMappedDrive.Location = New System.Drawing.Point(93, 3)
        Me.cboDstMappedDrive.MaxLength = 2
        Me.cboDstMappedDrive.Name = "cboDstMappedDrive"
        Me.cboDstMappedDrive.Size = New System.Drawing.Size(144, 20)
        Me.cboDstMappedDrive.TabIndex = 3
        '
        'txtDstMappedPath
        '
        Me.txtDstMappedPath.Qualanix_Limits_Max = 0
        Me.txtDstMappedPath.Qualanix_Limits_Mini = 0
        Me.txtDstMappedPath.Location = New System.Drawing.Point(353, 3)
        Me.txtDstMappedPath.MaxLength = 300
        Me.txtDstMappedPath.Name = "txtDstMappedPath"
        Me.txtDstMappedPath.Size = New System.Drawing.Size(206, 21)
        Me.txtDstMappedPath.TabIndex = 4
        '
        'txtDstUserPwd
        '
        Me.txtDstUserPwd.Qualanix_Limits_Max = 0
        Me.txtDstUserPwd.Qualanix_Limits_Mini = 0
        Me.txtDstUserPwd.Location = New System.Drawing.Point(353, 31)
        Me.txtDstUserPwd.MaxLength = 32
        Me.txtDstUserPwd.Name = "txtDstUserPwd"
        Me.txtDstUserPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtDstUserPwd.Size = New System.Drawing.Size(206, 21)
        Me.txtDstUserPwd.TabIndex = 6
        '
        'chkDstAutoDisconnect
        '
        Me.chkDstAutoDisconnect.AutoSize = True
        Me.tlpDstShare.SetColumnSpan(Me.chkDstAutoDisconnect, 2)
        Me.chkDstAutoDisconnect.Location = New System.Drawing.Point(256, 62)
        Me.chkDstAutoDisconnect.Margin = New System.Windows.Forms.Padding(6, 6, 3, 3)
        Me.chkDstAutoDisconnect.Name = "chkDstAutoDisconnect"
        Me.chkDstAutoDisconnect.Size = New System.Drawing.Size(156, 16)
        Me.chkDstAutoDisconnect.TabIndex = 8
        Me.chkDstAutoDisconnect.Text = "备份完成后自动断开连接"
        Me.chkDstAutoDisconnect.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel6
        '
        Me.TableLayoutPanel6.ColumnCount = 3
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.TableLayoutPanel6.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Controls.Add(Me.txtDstPath, 1, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label15, 0, 0)
        Me.TableLayoutPanel6.Controls.Add(Me.Label16, 2, 0)
        Me.TableLayoutPanel6.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel6.Location = New System.Drawing.Point(82, 1)
        Me.TableLayoutPanel6.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel6.Name = "TableLayoutPanel6"
        Me.TableLayoutPanel6.RowCount = 1
        Me.TableLayoutPanel6.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel6.Size = New System.Drawing.Size(610, 28)
        Me.TableLayoutPanel6.TabIndex = 3
        '
        'txtDstPath
        '
        Me.txtDstPath.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.O_Folder
        Me.txtDstPath.Qualanix_Limits_Max = 0
        Me.txtDstPath.Qualanix_Limits_Mini = 0
        Me.txtDstPath.Location = New System.Drawing.Point(93, 3)
        Me.txtDstPath.MaxLength = 260
        Me.txtDstPath.Name = "txtDstPath"
        Me.txtDstPath.Size = New System.Drawing.Size(284, 21)
        Me.txtDstPath.TabIndex = 2
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 6)
        Me.Label15.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(65, 12)
        Me.Label15.TabIndex = 0
        Me.Label15.Text = "数据目的："
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(393, 6)
        Me.Label16.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(197, 12)
        Me.Label16.TabIndex = 0
        Me.Label16.Text = "共享模式与本地模式共用此数据目的"
        '
        'rbtnDstLocal
        '
        Me.rbtnDstLocal.AutoSize = True
        Me.rbtnDstLocal.Checked = True
        Me.rbtnDstLocal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbtnDstLocal.Location = New System.Drawing.Point(11, 4)
        Me.rbtnDstLocal.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.rbtnDstLocal.Name = "rbtnDstLocal"
        Me.rbtnDstLocal.Size = New System.Drawing.Size(60, 22)
        Me.rbtnDstLocal.TabIndex = 0
        Me.rbtnDstLocal.TabStop = True
        Me.rbtnDstLocal.Text = "本地"
        Me.rbtnDstLocal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbtnDstLocal.UseVisualStyleBackColor = True
        '
        'rbtnDstShare
        '
        Me.rbtnDstShare.AutoSize = True
        Me.rbtnDstShare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbtnDstShare.Location = New System.Drawing.Point(11, 33)
        Me.rbtnDstShare.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.rbtnDstShare.Name = "rbtnDstShare"
        Me.rbtnDstShare.Size = New System.Drawing.Size(60, 77)
        Me.rbtnDstShare.TabIndex = 1
        Me.rbtnDstShare.Text = "共享"
        Me.rbtnDstShare.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbtnDstShare.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 94)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(699, 134)
        Me.GroupBox1.TabIndex = 4
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "备份源设置"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.CellBorderStyle = System.Windows.Forms.TableLayoutPanelCellBorderStyle.[Single]
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.tlpSrcShare, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.TableLayoutPanel4, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.rbtnSrcLocal, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.rbtnSrcShare, 0, 1)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 17)
        Me.TableLayoutPanel3.Margin = New System.Windows.Forms.Padding(0, 3, 3, 3)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 2
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 83.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(693, 114)
        Me.TableLayoutPanel3.TabIndex = 2
        '
        'tlpSrcShare
        '
        Me.tlpSrcShare.ColumnCount = 4
        Me.tlpSrcShare.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.tlpSrcShare.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 160.0!))
        Me.tlpSrcShare.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.tlpSrcShare.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpSrcShare.Controls.Add(Me.Label7, 2, 0)
        Me.tlpSrcShare.Controls.Add(Me.Label9, 2, 1)
        Me.tlpSrcShare.Controls.Add(Me.chkSrcDisConnAndReConn, 0, 2)
        Me.tlpSrcShare.Controls.Add(Me.Label6, 0, 0)
        Me.tlpSrcShare.Controls.Add(Me.txtSrcUserID, 1, 1)
        Me.tlpSrcShare.Controls.Add(Me.cboSrcMappedDrive, 1, 0)
        Me.tlpSrcShare.Controls.Add(Me.Label8, 0, 1)
        Me.tlpSrcShare.Controls.Add(Me.txtSrcMappedPath, 3, 0)
        Me.tlpSrcShare.Controls.Add(Me.txtSrcUserPwd, 3, 1)
        Me.tlpSrcShare.Controls.Add(Me.chkSrcAutoDisconnect, 2, 2)
        Me.tlpSrcShare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpSrcShare.Location = New System.Drawing.Point(82, 30)
        Me.tlpSrcShare.Margin = New System.Windows.Forms.Padding(0)
        Me.tlpSrcShare.Name = "tlpSrcShare"
        Me.tlpSrcShare.RowCount = 3
        Me.tlpSrcShare.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSrcShare.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSrcShare.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.tlpSrcShare.Size = New System.Drawing.Size(610, 83)
        Me.tlpSrcShare.TabIndex = 0
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(253, 6)
        Me.Label7.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(89, 12)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "映射网络路径："
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(253, 34)
        Me.Label9.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(41, 12)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "密码："
        '
        'chkSrcDisConnAndReConn
        '
        Me.chkSrcDisConnAndReConn.AutoSize = True
        Me.tlpSrcShare.SetColumnSpan(Me.chkSrcDisConnAndReConn, 2)
        Me.chkSrcDisConnAndReConn.Location = New System.Drawing.Point(6, 62)
        Me.chkSrcDisConnAndReConn.Margin = New System.Windows.Forms.Padding(6, 6, 3, 3)
        Me.chkSrcDisConnAndReConn.Name = "chkSrcDisConnAndReConn"
        Me.chkSrcDisConnAndReConn.Size = New System.Drawing.Size(192, 16)
        Me.chkSrcDisConnAndReConn.TabIndex = 7
        Me.chkSrcDisConnAndReConn.Text = "当已连接时断开映射并重新连接"
        Me.chkSrcDisConnAndReConn.UseVisualStyleBackColor = True
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(3, 6)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 12)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "映射盘符："
        '
        'txtSrcUserID
        '
        Me.txtSrcUserID.Qualanix_Limits_Max = 0
        Me.txtSrcUserID.Qualanix_Limits_Mini = 0
        Me.txtSrcUserID.Location = New System.Drawing.Point(93, 31)
        Me.txtSrcUserID.MaxLength = 100
        Me.txtSrcUserID.Name = "txtSrcUserID"
        Me.txtSrcUserID.Size = New System.Drawing.Size(144, 21)
        Me.txtSrcUserID.TabIndex = 5
        '
        'cboSrcMappedDrive
        '
        Me.cboSrcMappedDrive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboSrcMappedDrive.Qualanix_Limits_Max = 0
        Me.cboSrcMappedDrive.Qualanix_Limits_Mini = 0
        Me.cboSrcMappedDrive.Location = New System.Drawing.Point(93, 3)
        Me.cboSrcMappedDrive.MaxLength = 2
        Me.cboSrcMappedDrive.Name = "cboSrcMappedDrive"
        Me.cboSrcMappedDrive.Size = New System.Drawing.Size(144, 20)
        Me.cboSrcMappedDrive.TabIndex = 3
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(3, 34)
        Me.Label8.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(53, 12)
        Me.Label8.TabIndex = 0
        Me.Label8.Text = "用户名："
        '
        'txtSrcMappedPath
        '
        Me.txtSrcMappedPath.Qualanix_Limits_Max = 0
        Me.txtSrcMappedPath.Qualanix_Limits_Mini = 0
        Me.txtSrcMappedPath.Location = New System.Drawing.Point(353, 3)
        Me.txtSrcMappedPath.MaxLength = 300
        Me.txtSrcMappedPath.Name = "txtSrcMappedPath"
        Me.txtSrcMappedPath.Size = New System.Drawing.Size(206, 21)
        Me.txtSrcMappedPath.TabIndex = 4
        '
        'txtSrcUserPwd
        '
        Me.txtSrcUserPwd.Qualanix_Limits_Max = 0
        Me.txtSrcUserPwd.Qualanix_Limits_Mini = 0
        Me.txtSrcUserPwd.Location = New System.Drawing.Point(353, 31)
        Me.txtSrcUserPwd.MaxLength = 32
        Me.txtSrcUserPwd.Name = "txtSrcUserPwd"
        Me.txtSrcUserPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSrcUserPwd.Size = New System.Drawing.Size(206, 21)
        Me.txtSrcUserPwd.TabIndex = 6
        '
        'chkSrcAutoDisconnect
        '
        Me.chkSrcAutoDisconnect.AutoSize = True
        Me.tlpSrcShare.SetColumnSpan(Me.chkSrcAutoDisconnect, 2)
        Me.chkSrcAutoDisconnect.Location = New System.Drawing.Point(256, 62)
        Me.chkSrcAutoDisconnect.Margin = New System.Windows.Forms.Padding(6, 6, 3, 3)
        Me.chkSrcAutoDisconnect.Name = "chkSrcAutoDisconnect"
        Me.chkSrcAutoDisconnect.Size = New System.Drawing.Size(156, 16)
        Me.chkSrcAutoDisconnect.TabIndex = 8
        Me.chkSrcAutoDisconnect.Text = "备份完成后自动断开连接"
        Me.chkSrcAutoDisconnect.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 90.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 300.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.txtSrcPath, 1, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label5, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label10, 2, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(82, 1)
        Me.TableLayoutPanel4.Margin = New System.Windows.Forms.Padding(0)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 1
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(610, 28)
        Me.TableLayoutPanel4.TabIndex = 3
        '
        'txtSrcPath
        '
        Me.txtSrcPath.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.O_Folder
        Me.txtSrcPath.Qualanix_Limits_Max = 0
        Me.txtSrcPath.Qualanix_Limits_Mini = 0
        Me.txtSrcPath.Location = New System.Drawing.Point(93, 3)
        Me.txtSrcPath.MaxLength = 260
        Me.txtSrcPath.Name = "txtSrcPath"
        Me.txtSrcPath.Size = New System.Drawing.Size(284, 21)
        Me.txtSrcPath.TabIndex = 2
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 6)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(53, 12)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "数据源："
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(393, 6)
        Me.Label10.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(185, 12)
        Me.Label10.TabIndex = 0
        Me.Label10.Text = "共享模式与本地模式共用此数据源"
        '
        'rbtnSrcLocal
        '
        Me.rbtnSrcLocal.AutoSize = True
        Me.rbtnSrcLocal.Checked = True
        Me.rbtnSrcLocal.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbtnSrcLocal.Location = New System.Drawing.Point(11, 4)
        Me.rbtnSrcLocal.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.rbtnSrcLocal.Name = "rbtnSrcLocal"
        Me.rbtnSrcLocal.Size = New System.Drawing.Size(60, 22)
        Me.rbtnSrcLocal.TabIndex = 0
        Me.rbtnSrcLocal.TabStop = True
        Me.rbtnSrcLocal.Text = "本地"
        Me.rbtnSrcLocal.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbtnSrcLocal.UseVisualStyleBackColor = True
        '
        'rbtnSrcShare
        '
        Me.rbtnSrcShare.AutoSize = True
        Me.rbtnSrcShare.Dock = System.Windows.Forms.DockStyle.Fill
        Me.rbtnSrcShare.Location = New System.Drawing.Point(11, 33)
        Me.rbtnSrcShare.Margin = New System.Windows.Forms.Padding(10, 3, 10, 3)
        Me.rbtnSrcShare.Name = "rbtnSrcShare"
        Me.rbtnSrcShare.Size = New System.Drawing.Size(60, 77)
        Me.rbtnSrcShare.TabIndex = 1
        Me.rbtnSrcShare.Text = "共享"
        Me.rbtnSrcShare.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.rbtnSrcShare.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 125.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 225.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.rbtnDataTypeFile, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.rbtnDataTypeFolder, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 64)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(699, 24)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'rbtnDataTypeFile
        '
        Me.rbtnDataTypeFile.AutoSize = True
        Me.rbtnDataTypeFile.Location = New System.Drawing.Point(208, 3)
        Me.rbtnDataTypeFile.Name = "rbtnDataTypeFile"
        Me.rbtnDataTypeFile.Size = New System.Drawing.Size(47, 16)
        Me.rbtnDataTypeFile.TabIndex = 1
        Me.rbtnDataTypeFile.Text = "文件"
        Me.rbtnDataTypeFile.UseVisualStyleBackColor = True
        '
        'rbtnDataTypeFolder
        '
        Me.rbtnDataTypeFolder.AutoSize = True
        Me.rbtnDataTypeFolder.Checked = True
        Me.rbtnDataTypeFolder.Location = New System.Drawing.Point(83, 3)
        Me.rbtnDataTypeFolder.Name = "rbtnDataTypeFolder"
        Me.rbtnDataTypeFolder.Size = New System.Drawing.Size(59, 16)
        Me.rbtnDataTypeFolder.TabIndex = 0
        Me.rbtnDataTypeFolder.TabStop = True
        Me.rbtnDataTypeFolder.Text = "文件夹"
        Me.rbtnDataTypeFolder.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(3, 6)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "数据类型："
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 4
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 250.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.txtTaskCode, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.txtTaskDesc, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.cboBackupType, 3, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Label3, 2, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkCompleteShutdown, 3, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 2
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 28.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(699, 55)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'txtTaskCode
        '
        Me.txtTaskCode.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.C_LN
        Me.txtTaskCode.Qualanix_Limits_Max = 0
        Me.txtTaskCode.Qualanix_Limits_Mini = 0
        Me.txtTaskCode.Location = New System.Drawing.Point(83, 3)
        Me.txtTaskCode.MaxLength = 30
        Me.txtTaskCode.Name = "txtTaskCode"
        Me.txtTaskCode.Size = New System.Drawing.Size(215, 21)
        Me.txtTaskCode.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "任务编号："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(3, 34)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "任务描述："
        '
        'txtTaskDesc
        '
        Me.txtTaskDesc.Qualanix_Limits_Max = 0
        Me.txtTaskDesc.Qualanix_Limits_Mini = 0
        Me.txtTaskDesc.Location = New System.Drawing.Point(83, 31)
        Me.txtTaskDesc.MaxLength = 50
        Me.txtTaskDesc.Name = "txtTaskDesc"
        Me.txtTaskDesc.Size = New System.Drawing.Size(215, 21)
        Me.txtTaskDesc.TabIndex = 1
        '
        'cboBackupType
        '
        Me.cboBackupType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBackupType.FormattingEnabled = True
        Me.cboBackupType.Qualanix_Limits_Max = 0
        Me.cboBackupType.Qualanix_Limits_Mini = 0
        Me.cboBackupType.Location = New System.Drawing.Point(433, 3)
        Me.cboBackupType.Name = "cboBackupType"
        Me.cboBackupType.Size = New System.Drawing.Size(211, 20)
        Me.cboBackupType.TabIndex = 2
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Right
        Me.Label3.Location = New System.Drawing.Point(362, 6)
        Me.Label3.Margin = New System.Windows.Forms.Padding(0, 6, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 22)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "备份类型："
        '
        'chkCompleteShutdown
        '
        Me.chkCompleteShutdown.AutoSize = True
        Me.chkCompleteShutdown.Location = New System.Drawing.Point(433, 34)
        Me.chkCompleteShutdown.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkCompleteShutdown.Name = "chkCompleteShutdown"
        Me.chkCompleteShutdown.Size = New System.Drawing.Size(108, 16)
        Me.chkCompleteShutdown.TabIndex = 3
        Me.chkCompleteShutdown.Text = "任务完成后关机"
        Me.chkCompleteShutdown.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel10
        '
        Me.TableLayoutPanel10.ColumnCount = 2
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel10.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel10.Controls.Add(Me.GroupBox7, 0, 0)
        Me.TableLayoutPanel10.Controls.Add(Me.GroupBox8, 1, 0)
        Me.TableLayoutPanel10.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel10.Location = New System.Drawing.Point(3, 684)
        Me.TableLayoutPanel10.Name = "TableLayoutPanel10"
        Me.TableLayoutPanel10.RowCount = 1
        Me.TableLayoutPanel10.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel10.Size = New System.Drawing.Size(699, 152)
        Me.TableLayoutPanel10.TabIndex = 8
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.listOnlyBackupDoc)
        Me.GroupBox7.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox7.Location = New System.Drawing.Point(3, 3)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(343, 146)
        Me.GroupBox7.TabIndex = 0
        Me.GroupBox7.TabStop = False
        Me.GroupBox7.Text = "只备份的文件夹/文件列表"
        '
        'listOnlyBackupDoc
        '
        Me.listOnlyBackupDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listOnlyBackupDoc.FormattingEnabled = True
        Me.listOnlyBackupDoc.Qualanix_CharsPrompt = "请输入字符值"
        Me.listOnlyBackupDoc.Qualanix_EnableMenu = True
        Me.listOnlyBackupDoc.Qualanix_ItemType = TorteVo.ListBoxEx.ItemType.File
        Me.listOnlyBackupDoc.ItemHeight = 12
        Me.listOnlyBackupDoc.Location = New System.Drawing.Point(3, 17)
        Me.listOnlyBackupDoc.Name = "listOnlyBackupDoc"
        Me.listOnlyBackupDoc.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.listOnlyBackupDoc.Size = New System.Drawing.Size(337, 126)
        Me.listOnlyBackupDoc.TabIndex = 1
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.listNotBackupDoc)
        Me.GroupBox8.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox8.Location = New System.Drawing.Point(352, 3)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(344, 146)
        Me.GroupBox8.TabIndex = 1
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "不备份的文件夹/文件列表"
        '
        'listNotBackupDoc
        '
        Me.listNotBackupDoc.Dock = System.Windows.Forms.DockStyle.Fill
        Me.listNotBackupDoc.FormattingEnabled = True
        Me.listNotBackupDoc.Qualanix_CharsPrompt = "请输入字符值"
        Me.listNotBackupDoc.Qualanix_EnableMenu = True
        Me.listNotBackupDoc.Qualanix_ItemType = TorteVo.ListBoxEx.ItemType.File
        Me.listNotBackupDoc.ItemHeight = 12
        Me.listNotBackupDoc.Location = New System.Drawing.Point(3, 17)
        Me.listNotBackupDoc.Name = "listNotBackupDoc"
        Me.listNotBackupDoc.SelectionMode = System.Windows.Forms.SelectionMode.MultiExtended
        Me.listNotBackupDoc.Size = New System.Drawing.Size(338, 126)
        Me.listNotBackupDoc.TabIndex = 1
        '
        'tlpTaskSetting
        '
        Me.tlpTaskSetting.ColumnCount = 1
        Me.tlpTaskSetting.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTaskSetting.Controls.Add(Me.TableLayoutPanel10, 0, 8)
        Me.tlpTaskSetting.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.tlpTaskSetting.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.tlpTaskSetting.Controls.Add(Me.GroupBox1, 0, 2)
        Me.tlpTaskSetting.Controls.Add(Me.GroupBox2, 0, 3)
        Me.tlpTaskSetting.Controls.Add(Me.GroupBox4, 0, 5)
        Me.tlpTaskSetting.Controls.Add(Me.GroupBox5, 0, 6)
        Me.tlpTaskSetting.Controls.Add(Me.GroupBox6, 0, 7)
        Me.tlpTaskSetting.Controls.Add(Me.GroupBox3, 0, 4)
        Me.tlpTaskSetting.Dock = System.Windows.Forms.DockStyle.Top
        Me.tlpTaskSetting.Location = New System.Drawing.Point(0, 0)
        Me.tlpTaskSetting.Name = "tlpTaskSetting"
        Me.tlpTaskSetting.RowCount = 9
        Me.tlpTaskSetting.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 61.0!))
        Me.tlpTaskSetting.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpTaskSetting.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.tlpTaskSetting.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 140.0!))
        Me.tlpTaskSetting.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.tlpTaskSetting.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.tlpTaskSetting.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 55.0!))
        Me.tlpTaskSetting.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 85.0!))
        Me.tlpTaskSetting.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpTaskSetting.Size = New System.Drawing.Size(705, 839)
        Me.tlpTaskSetting.TabIndex = 2
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.TableLayoutPanel11)
        Me.GroupBox3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox3.Location = New System.Drawing.Point(3, 374)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(699, 79)
        Me.GroupBox3.TabIndex = 9
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "文件夹名/文件名过滤"
        '
        'TableLayoutPanel11
        '
        Me.TableLayoutPanel11.ColumnCount = 3
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel11.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel11.Controls.Add(Me.Label17, 0, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.Label18, 2, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.Label20, 0, 1)
        Me.TableLayoutPanel11.Controls.Add(Me.Label21, 2, 1)
        Me.TableLayoutPanel11.Controls.Add(Me.cboNotBackupFolderNameContainChars, 1, 0)
        Me.TableLayoutPanel11.Controls.Add(Me.cboNotBackupFileNameContainChars, 1, 1)
        Me.TableLayoutPanel11.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel11.Location = New System.Drawing.Point(3, 17)
        Me.TableLayoutPanel11.Name = "TableLayoutPanel11"
        Me.TableLayoutPanel11.RowCount = 2
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel11.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel11.Size = New System.Drawing.Size(693, 59)
        Me.TableLayoutPanel11.TabIndex = 0
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(3, 6)
        Me.Label17.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(89, 12)
        Me.Label17.TabIndex = 0
        Me.Label17.Text = "文件夹名中包含"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(596, 6)
        Me.Label18.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(77, 12)
        Me.Label18.TabIndex = 1
        Me.Label18.Text = "字符的不备份"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(3, 35)
        Me.Label20.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(77, 12)
        Me.Label20.TabIndex = 2
        Me.Label20.Text = "文件名中包含"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(596, 35)
        Me.Label21.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(77, 12)
        Me.Label21.TabIndex = 3
        Me.Label21.Text = "字符的不备份"
        '
        'cboNotBackupFolderNameContainChars
        '
        Me.cboNotBackupFolderNameContainChars.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboNotBackupFolderNameContainChars.FormattingEnabled = True
        Me.cboNotBackupFolderNameContainChars.Qualanix_Limits_Max = 0
        Me.cboNotBackupFolderNameContainChars.Qualanix_Limits_Mini = 0
        Me.cboNotBackupFolderNameContainChars.Location = New System.Drawing.Point(103, 3)
        Me.cboNotBackupFolderNameContainChars.Name = "cboNotBackupFolderNameContainChars"
        Me.cboNotBackupFolderNameContainChars.Size = New System.Drawing.Size(487, 20)
        Me.cboNotBackupFolderNameContainChars.TabIndex = 4
        '
        'cboNotBackupFileNameContainChars
        '
        Me.cboNotBackupFileNameContainChars.Dock = System.Windows.Forms.DockStyle.Top
        Me.cboNotBackupFileNameContainChars.FormattingEnabled = True
        Me.cboNotBackupFileNameContainChars.Qualanix_Limits_Max = 0
        Me.cboNotBackupFileNameContainChars.Qualanix_Limits_Mini = 0
        Me.cboNotBackupFileNameContainChars.Location = New System.Drawing.Point(103, 32)
        Me.cboNotBackupFileNameContainChars.Name = "cboNotBackupFileNameContainChars"
        Me.cboNotBackupFileNameContainChars.Size = New System.Drawing.Size(487, 20)
        Me.cboNotBackupFileNameContainChars.TabIndex = 5
        '
        'Frm_BackupFiles
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoScroll = True
        Me.AutoSize = True
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(722, 485)
        Me.Controls.Add(Me.tlpTaskSetting)
        Me.Name = "Frm_BackupFiles"
        Me.Text = "任 务 设 置"
        Me.GroupBox6.ResumeLayout(False)
        Me.TableLayoutPanel9.ResumeLayout(False)
        Me.TableLayoutPanel9.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.TableLayoutPanel8.ResumeLayout(False)
        Me.TableLayoutPanel8.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.TableLayoutPanel7.ResumeLayout(False)
        Me.TableLayoutPanel7.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.TableLayoutPanel5.PerformLayout()
        Me.tlpDstShare.ResumeLayout(False)
        Me.tlpDstShare.PerformLayout()
        Me.TableLayoutPanel6.ResumeLayout(False)
        Me.TableLayoutPanel6.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.tlpSrcShare.ResumeLayout(False)
        Me.tlpSrcShare.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel10.ResumeLayout(False)
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox8.ResumeLayout(False)
        Me.tlpTaskSetting.ResumeLayout(False)
        Me.GroupBox3.ResumeLayout(False)
        Me.TableLayoutPanel11.ResumeLayout(False)
        Me.TableLayoutPanel11.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel9 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents dtpLMTimeLT As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkLMTimeLT As System.Windows.Forms.CheckBox
    Friend WithEvents chkLMTimeGT As System.Windows.Forms.CheckBox
    Friend WithEvents dtpLMTimeGT As System.Windows.Forms.DateTimePicker
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents GroupBox5 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel8 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents txtSizeLT As SytaTo.TextBoxEx
    Friend WithEvents txtSizeGT As SytaTo.TextBoxEx
    Friend WithEvents chkSizeLT As System.Windows.Forms.CheckBox
    Friend WithEvents chkSizeGT As System.Windows.Forms.CheckBox
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel7 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents rbtnNotBackupExt As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnOnlyBackupExt As System.Windows.Forms.RadioButton
    Friend WithEvents cboNotBackupExt As BrameTro.ComboBoxEx
    Friend WithEvents cboOnlyBackupExt As BrameTro.ComboBoxEx
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpDstShare As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkDstDisConnAndReConn As System.Windows.Forms.CheckBox
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents txtDstUserID As SytaTo.TextBoxEx
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents cboDstMappedDrive As BrameTro.ComboBoxEx
    Friend WithEvents txtDstMappedPath As SytaTo.TextBoxEx
    Friend WithEvents txtDstUserPwd As SytaTo.TextBoxEx
    Friend WithEvents chkDstAutoDisconnect As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel6 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtDstPath As SytaTo.TextBoxEx
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents rbtnDstLocal As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnDstShare As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents tlpSrcShare As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents chkSrcDisConnAndReConn As System.Windows.Forms.CheckBox
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtSrcUserID As SytaTo.TextBoxEx
    Friend WithEvents cboSrcMappedDrive As BrameTro.ComboBoxEx
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents txtSrcMappedPath As SytaTo.TextBoxEx
    Friend WithEvents txtSrcUserPwd As SytaTo.TextBoxEx
    Friend WithEvents chkSrcAutoDisconnect As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtSrcPath As SytaTo.TextBoxEx
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents rbtnSrcLocal As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnSrcShare As System.Windows.Forms.RadioButton
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents rbtnDataTypeFile As System.Windows.Forms.RadioButton
    Friend WithEvents rbtnDataTypeFolder As System.Windows.Forms.RadioButton
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtTaskCode As SytaTo.TextBoxEx
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cboBackupType As BrameTro.ComboBoxEx
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents txtTaskDesc As SytaTo.TextBoxEx
    Friend WithEvents TableLayoutPanel10 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox7 As System.Windows.Forms.GroupBox
    Friend WithEvents listOnlyBackupDoc As TorteVo.ListBoxEx
    Friend WithEvents GroupBox8 As System.Windows.Forms.GroupBox
    Friend WithEvents listNotBackupDoc As TorteVo.ListBoxEx
    Friend WithEvents tlpTaskSetting As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox3 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel11 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents cboNotBackupFolderNameContainChars As BrameTro.ComboBoxEx
    Friend WithEvents cboNotBackupFileNameContainChars As BrameTro.ComboBoxEx
    Friend WithEvents chkCompleteShutdown As System.Windows.Forms.CheckBox
End Class
