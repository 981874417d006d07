<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_BackupDatabase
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
        Me.TableLayoutPanel23 = New System.Windows.Forms.TableLayoutPanel
        Me.txtTaskCode = New SytaTo.TextBoxEx(Me.components)
        Me.lblTaskCode = New System.Windows.Forms.Label
        Me.txtTaskDesc = New SytaTo.TextBoxEx(Me.components)
        Me.lblTaskDesc = New System.Windows.Forms.Label
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.lblDB_Driver = New System.Windows.Forms.Label
        Me.lblkDB_NTAuthentication = New System.Windows.Forms.Label
        Me.lblDB_ServerName = New System.Windows.Forms.Label
        Me.lblDB_ServerPort = New System.Windows.Forms.Label
        Me.lblDB_UID = New System.Windows.Forms.Label
        Me.lblDB_PWD = New System.Windows.Forms.Label
        Me.lblDB_DatabaseName = New System.Windows.Forms.Label
        Me.lblDB_ConnectionTimeout = New System.Windows.Forms.Label
        Me.cboDB_Driver = New BrameTro.ComboBoxEx(Me.components)
        Me.cboDB_NTAuthentication = New BrameTro.ComboBoxEx(Me.components)
        Me.txtDB_ServerName = New SytaTo.TextBoxEx(Me.components)
        Me.txtDB_ServerPort = New SytaTo.TextBoxEx(Me.components)
        Me.txtDB_UID = New SytaTo.TextBoxEx(Me.components)
        Me.txtDB_PWD = New SytaTo.TextBoxEx(Me.components)
        Me.txtDB_DatabaseName = New SytaTo.TextBoxEx(Me.components)
        Me.txtDB_ConnectionTimeout = New SytaTo.TextBoxEx(Me.components)
        Me.btnTest = New System.Windows.Forms.Button
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.chkBak_Differential = New System.Windows.Forms.CheckBox
        Me.chkBak_Compression = New System.Windows.Forms.CheckBox
        Me.chkBak_CheckSum = New System.Windows.Forms.CheckBox
        Me.chkBak_OverWrite = New System.Windows.Forms.CheckBox
        Me.txtBak_BackupPath = New SytaTo.TextBoxEx(Me.components)
        Me.txtBak_BackupName = New SytaTo.TextBoxEx(Me.components)
        Me.cboBak_MappedDrive = New BrameTro.ComboBoxEx(Me.components)
        Me.txtBak_MappedPath = New SytaTo.TextBoxEx(Me.components)
        Me.txtBak_ShareUserID = New SytaTo.TextBoxEx(Me.components)
        Me.txtBak_ShareUserPwd = New SytaTo.TextBoxEx(Me.components)
        Me.ToolTips = New System.Windows.Forms.ToolTip(Me.components)
        Me.chkCompleteShutdown = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel23.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel23
        '
        Me.TableLayoutPanel23.ColumnCount = 5
        Me.TableLayoutPanel23.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel23.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.TableLayoutPanel23.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 80.0!))
        Me.TableLayoutPanel23.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 190.0!))
        Me.TableLayoutPanel23.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel23.Controls.Add(Me.txtTaskCode, 1, 0)
        Me.TableLayoutPanel23.Controls.Add(Me.lblTaskCode, 0, 0)
        Me.TableLayoutPanel23.Controls.Add(Me.txtTaskDesc, 3, 0)
        Me.TableLayoutPanel23.Controls.Add(Me.lblTaskDesc, 2, 0)
        Me.TableLayoutPanel23.Controls.Add(Me.chkCompleteShutdown, 4, 0)
        Me.TableLayoutPanel23.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel23.Location = New System.Drawing.Point(3, 6)
        Me.TableLayoutPanel23.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.TableLayoutPanel23.Name = "TableLayoutPanel23"
        Me.TableLayoutPanel23.RowCount = 1
        Me.TableLayoutPanel23.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 41.0!))
        Me.TableLayoutPanel23.Size = New System.Drawing.Size(716, 41)
        Me.TableLayoutPanel23.TabIndex = 1
        '
        'txtTaskCode
        '
        Me.txtTaskCode.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.C_LN
        Me.txtTaskCode.Qualanix_Limits_Max = 0
        Me.txtTaskCode.Qualanix_Limits_Mini = 0
        Me.txtTaskCode.Location = New System.Drawing.Point(83, 3)
        Me.txtTaskCode.MaxLength = 30
        Me.txtTaskCode.Name = "txtTaskCode"
        Me.txtTaskCode.Size = New System.Drawing.Size(160, 21)
        Me.txtTaskCode.TabIndex = 0
        '
        'lblTaskCode
        '
        Me.lblTaskCode.AutoSize = True
        Me.lblTaskCode.Location = New System.Drawing.Point(0, 6)
        Me.lblTaskCode.Margin = New System.Windows.Forms.Padding(0, 6, 3, 0)
        Me.lblTaskCode.Name = "lblTaskCode"
        Me.lblTaskCode.Size = New System.Drawing.Size(65, 12)
        Me.lblTaskCode.TabIndex = 0
        Me.lblTaskCode.Text = "任务编号："
        '
        'txtTaskDesc
        '
        Me.txtTaskDesc.Qualanix_Limits_Max = 0
        Me.txtTaskDesc.Qualanix_Limits_Mini = 0
        Me.txtTaskDesc.Location = New System.Drawing.Point(353, 3)
        Me.txtTaskDesc.MaxLength = 50
        Me.txtTaskDesc.Name = "txtTaskDesc"
        Me.txtTaskDesc.Size = New System.Drawing.Size(160, 21)
        Me.txtTaskDesc.TabIndex = 1
        '
        'lblTaskDesc
        '
        Me.lblTaskDesc.AutoSize = True
        Me.lblTaskDesc.Location = New System.Drawing.Point(273, 6)
        Me.lblTaskDesc.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblTaskDesc.Name = "lblTaskDesc"
        Me.lblTaskDesc.Size = New System.Drawing.Size(65, 12)
        Me.lblTaskDesc.TabIndex = 0
        Me.lblTaskDesc.Text = "任务描述："
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel23, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox2, 0, 2)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 189.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 187.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(722, 443)
        Me.TableLayoutPanel1.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel2)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 53)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(716, 183)
        Me.GroupBox1.TabIndex = 2
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "数据库连接设置"
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 4
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.lblDB_Driver, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblkDB_NTAuthentication, 2, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDB_ServerName, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDB_ServerPort, 2, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDB_UID, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDB_PWD, 2, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDB_DatabaseName, 0, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.lblDB_ConnectionTimeout, 2, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.cboDB_Driver, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.cboDB_NTAuthentication, 3, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtDB_ServerName, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtDB_ServerPort, 3, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtDB_UID, 1, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtDB_PWD, 3, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.txtDB_DatabaseName, 1, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.txtDB_ConnectionTimeout, 3, 3)
        Me.TableLayoutPanel2.Controls.Add(Me.btnTest, 1, 4)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 22)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 5
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(710, 158)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'lblDB_Driver
        '
        Me.lblDB_Driver.AutoSize = True
        Me.lblDB_Driver.Location = New System.Drawing.Point(3, 6)
        Me.lblDB_Driver.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblDB_Driver.Name = "lblDB_Driver"
        Me.lblDB_Driver.Size = New System.Drawing.Size(77, 12)
        Me.lblDB_Driver.TabIndex = 0
        Me.lblDB_Driver.Text = "数据库驱动："
        '
        'lblkDB_NTAuthentication
        '
        Me.lblkDB_NTAuthentication.AutoSize = True
        Me.lblkDB_NTAuthentication.Location = New System.Drawing.Point(358, 6)
        Me.lblkDB_NTAuthentication.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblkDB_NTAuthentication.Name = "lblkDB_NTAuthentication"
        Me.lblkDB_NTAuthentication.Size = New System.Drawing.Size(65, 12)
        Me.lblkDB_NTAuthentication.TabIndex = 1
        Me.lblkDB_NTAuthentication.Text = "身份验证："
        '
        'lblDB_ServerName
        '
        Me.lblDB_ServerName.AutoSize = True
        Me.lblDB_ServerName.Location = New System.Drawing.Point(3, 36)
        Me.lblDB_ServerName.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblDB_ServerName.Name = "lblDB_ServerName"
        Me.lblDB_ServerName.Size = New System.Drawing.Size(77, 12)
        Me.lblDB_ServerName.TabIndex = 2
        Me.lblDB_ServerName.Text = "服务器地址："
        '
        'lblDB_ServerPort
        '
        Me.lblDB_ServerPort.AutoSize = True
        Me.lblDB_ServerPort.Location = New System.Drawing.Point(358, 36)
        Me.lblDB_ServerPort.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblDB_ServerPort.Name = "lblDB_ServerPort"
        Me.lblDB_ServerPort.Size = New System.Drawing.Size(77, 12)
        Me.lblDB_ServerPort.TabIndex = 3
        Me.lblDB_ServerPort.Text = "服务器端口："
        '
        'lblDB_UID
        '
        Me.lblDB_UID.AutoSize = True
        Me.lblDB_UID.Location = New System.Drawing.Point(3, 66)
        Me.lblDB_UID.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblDB_UID.Name = "lblDB_UID"
        Me.lblDB_UID.Size = New System.Drawing.Size(77, 12)
        Me.lblDB_UID.TabIndex = 4
        Me.lblDB_UID.Text = "用  户  名："
        '
        'lblDB_PWD
        '
        Me.lblDB_PWD.AutoSize = True
        Me.lblDB_PWD.Location = New System.Drawing.Point(358, 66)
        Me.lblDB_PWD.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblDB_PWD.Name = "lblDB_PWD"
        Me.lblDB_PWD.Size = New System.Drawing.Size(77, 12)
        Me.lblDB_PWD.TabIndex = 5
        Me.lblDB_PWD.Text = "密" & Global.Microsoft.VisualBasic.ChrW(12288) & Global.Microsoft.VisualBasic.ChrW(12288) & Global.Microsoft.VisualBasic.ChrW(12288) & "码："
        '
        'lblDB_DatabaseName
        '
        Me.lblDB_DatabaseName.AutoSize = True
        Me.lblDB_DatabaseName.Location = New System.Drawing.Point(3, 96)
        Me.lblDB_DatabaseName.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblDB_DatabaseName.Name = "lblDB_DatabaseName"
        Me.lblDB_DatabaseName.Size = New System.Drawing.Size(77, 12)
        Me.lblDB_DatabaseName.TabIndex = 6
        Me.lblDB_DatabaseName.Text = "数据库名称："
        '
        'lblDB_ConnectionTimeout
        '
        Me.lblDB_ConnectionTimeout.AutoSize = True
        Me.lblDB_ConnectionTimeout.Location = New System.Drawing.Point(358, 96)
        Me.lblDB_ConnectionTimeout.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.lblDB_ConnectionTimeout.Name = "lblDB_ConnectionTimeout"
        Me.lblDB_ConnectionTimeout.Size = New System.Drawing.Size(89, 12)
        Me.lblDB_ConnectionTimeout.TabIndex = 7
        Me.lblDB_ConnectionTimeout.Text = "连接超时(秒)："
        '
        'cboDB_Driver
        '
        Me.cboDB_Driver.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDB_Driver.FormattingEnabled = True
        Me.cboDB_Driver.Qualanix_Limits_Max = 0
        Me.cboDB_Driver.Qualanix_Limits_Mini = 0
        Me.cboDB_Driver.Location = New System.Drawing.Point(103, 3)
        Me.cboDB_Driver.Name = "cboDB_Driver"
        Me.cboDB_Driver.Size = New System.Drawing.Size(192, 20)
        Me.cboDB_Driver.TabIndex = 8
        '
        'cboDB_NTAuthentication
        '
        Me.cboDB_NTAuthentication.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDB_NTAuthentication.FormattingEnabled = True
        Me.cboDB_NTAuthentication.Qualanix_Limits_Max = 0
        Me.cboDB_NTAuthentication.Qualanix_Limits_Mini = 0
        Me.cboDB_NTAuthentication.Location = New System.Drawing.Point(458, 3)
        Me.cboDB_NTAuthentication.Name = "cboDB_NTAuthentication"
        Me.cboDB_NTAuthentication.Size = New System.Drawing.Size(187, 20)
        Me.cboDB_NTAuthentication.TabIndex = 9
        '
        'txtDB_ServerName
        '
        Me.txtDB_ServerName.Qualanix_Limits_Max = 0
        Me.txtDB_ServerName.Qualanix_Limits_Mini = 0
        Me.txtDB_ServerName.Location = New System.Drawing.Point(103, 33)
        Me.txtDB_ServerName.MaxLength = 100
        Me.txtDB_ServerName.Name = "txtDB_ServerName"
        Me.txtDB_ServerName.Size = New System.Drawing.Size(192, 21)
        Me.txtDB_ServerName.TabIndex = 10
        '
        'txtDB_ServerPort
        '
        Me.txtDB_ServerPort.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.N_Number
        Me.txtDB_ServerPort.Qualanix_Limits = True
        Me.txtDB_ServerPort.Qualanix_Limits_Max = 65535
        Me.txtDB_ServerPort.Qualanix_Limits_Mini = 0
        Me.txtDB_ServerPort.Location = New System.Drawing.Point(458, 33)
        Me.txtDB_ServerPort.MaxLength = 5
        Me.txtDB_ServerPort.Name = "txtDB_ServerPort"
        Me.txtDB_ServerPort.Size = New System.Drawing.Size(187, 21)
        Me.txtDB_ServerPort.TabIndex = 11
        Me.txtDB_ServerPort.Text = "0"
        '
        'txtDB_UID
        '
        Me.txtDB_UID.Qualanix_Limits_Max = 0
        Me.txtDB_UID.Qualanix_Limits_Mini = 0
        Me.txtDB_UID.Location = New System.Drawing.Point(103, 63)
        Me.txtDB_UID.MaxLength = 100
        Me.txtDB_UID.Name = "txtDB_UID"
        Me.txtDB_UID.Size = New System.Drawing.Size(191, 21)
        Me.txtDB_UID.TabIndex = 12
        '
        'txtDB_PWD
        '
        Me.txtDB_PWD.Qualanix_Limits_Max = 0
        Me.txtDB_PWD.Qualanix_Limits_Mini = 0
        Me.txtDB_PWD.Location = New System.Drawing.Point(458, 63)
        Me.txtDB_PWD.MaxLength = 100
        Me.txtDB_PWD.Name = "txtDB_PWD"
        Me.txtDB_PWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtDB_PWD.Size = New System.Drawing.Size(187, 21)
        Me.txtDB_PWD.TabIndex = 13
        '
        'txtDB_DatabaseName
        '
        Me.txtDB_DatabaseName.Qualanix_Limits_Max = 0
        Me.txtDB_DatabaseName.Qualanix_Limits_Mini = 0
        Me.txtDB_DatabaseName.Location = New System.Drawing.Point(103, 93)
        Me.txtDB_DatabaseName.MaxLength = 100
        Me.txtDB_DatabaseName.Name = "txtDB_DatabaseName"
        Me.txtDB_DatabaseName.Size = New System.Drawing.Size(192, 21)
        Me.txtDB_DatabaseName.TabIndex = 14
        '
        'txtDB_ConnectionTimeout
        '
        Me.txtDB_ConnectionTimeout.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.N_Number
        Me.txtDB_ConnectionTimeout.Qualanix_Limits_Max = 0
        Me.txtDB_ConnectionTimeout.Qualanix_Limits_Mini = 0
        Me.txtDB_ConnectionTimeout.Location = New System.Drawing.Point(458, 93)
        Me.txtDB_ConnectionTimeout.MaxLength = 4
        Me.txtDB_ConnectionTimeout.Name = "txtDB_ConnectionTimeout"
        Me.txtDB_ConnectionTimeout.Size = New System.Drawing.Size(187, 21)
        Me.txtDB_ConnectionTimeout.TabIndex = 15
        Me.txtDB_ConnectionTimeout.Text = "0"
        '
        'btnTest
        '
        Me.btnTest.Location = New System.Drawing.Point(103, 123)
        Me.btnTest.Name = "btnTest"
        Me.btnTest.Size = New System.Drawing.Size(191, 32)
        Me.btnTest.TabIndex = 16
        Me.btnTest.Text = "连  接  测  试"
        Me.btnTest.UseVisualStyleBackColor = True
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.TableLayoutPanel3)
        Me.GroupBox2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox2.Location = New System.Drawing.Point(3, 247)
        Me.GroupBox2.Margin = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Padding = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.GroupBox2.Size = New System.Drawing.Size(716, 176)
        Me.GroupBox2.TabIndex = 3
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "数据库备份设置"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 4
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label2, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label4, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label5, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label6, 2, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.chkBak_Differential, 1, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.chkBak_Compression, 3, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.chkBak_CheckSum, 1, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.chkBak_OverWrite, 3, 4)
        Me.TableLayoutPanel3.Controls.Add(Me.txtBak_BackupPath, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtBak_BackupName, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.cboBak_MappedDrive, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtBak_MappedPath, 3, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtBak_ShareUserID, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txtBak_ShareUserPwd, 3, 2)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 22)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 5
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(710, 151)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 6)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(65, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "备份路径："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(358, 6)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "备份名称："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 36)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "映射盘符："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(358, 36)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "映射路径："
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 66)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 12)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "用 户 名："
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(358, 66)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 6, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 12)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "密    码："
        '
        'chkBak_Differential
        '
        Me.chkBak_Differential.AutoSize = True
        Me.chkBak_Differential.Location = New System.Drawing.Point(103, 96)
        Me.chkBak_Differential.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkBak_Differential.Name = "chkBak_Differential"
        Me.chkBak_Differential.Size = New System.Drawing.Size(192, 16)
        Me.chkBak_Differential.TabIndex = 6
        Me.chkBak_Differential.Text = "差异备份（不选表示完全备份）"
        Me.chkBak_Differential.UseVisualStyleBackColor = True
        '
        'chkBak_Compression
        '
        Me.chkBak_Compression.AutoSize = True
        Me.chkBak_Compression.Location = New System.Drawing.Point(458, 96)
        Me.chkBak_Compression.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkBak_Compression.Name = "chkBak_Compression"
        Me.chkBak_Compression.Size = New System.Drawing.Size(204, 16)
        Me.chkBak_Compression.TabIndex = 7
        Me.chkBak_Compression.Text = "压缩（仅2008版或更高版本支持）"
        Me.chkBak_Compression.UseVisualStyleBackColor = True
        '
        'chkBak_CheckSum
        '
        Me.chkBak_CheckSum.AutoSize = True
        Me.chkBak_CheckSum.Location = New System.Drawing.Point(103, 126)
        Me.chkBak_CheckSum.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkBak_CheckSum.Name = "chkBak_CheckSum"
        Me.chkBak_CheckSum.Size = New System.Drawing.Size(84, 16)
        Me.chkBak_CheckSum.TabIndex = 8
        Me.chkBak_CheckSum.Text = "检查校验和"
        Me.chkBak_CheckSum.UseVisualStyleBackColor = True
        '
        'chkBak_OverWrite
        '
        Me.chkBak_OverWrite.AutoSize = True
        Me.chkBak_OverWrite.Location = New System.Drawing.Point(458, 126)
        Me.chkBak_OverWrite.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkBak_OverWrite.Name = "chkBak_OverWrite"
        Me.chkBak_OverWrite.Size = New System.Drawing.Size(96, 16)
        Me.chkBak_OverWrite.TabIndex = 9
        Me.chkBak_OverWrite.Text = "覆盖目标文件"
        Me.chkBak_OverWrite.UseVisualStyleBackColor = True
        '
        'txtBak_BackupPath
        '
        Me.txtBak_BackupPath.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.O_Folder
        Me.txtBak_BackupPath.Qualanix_Limits_Max = 0
        Me.txtBak_BackupPath.Qualanix_Limits_Mini = 0
        Me.txtBak_BackupPath.Location = New System.Drawing.Point(103, 3)
        Me.txtBak_BackupPath.MaxLength = 300
        Me.txtBak_BackupPath.Name = "txtBak_BackupPath"
        Me.txtBak_BackupPath.Size = New System.Drawing.Size(192, 21)
        Me.txtBak_BackupPath.TabIndex = 10
        '
        'txtBak_BackupName
        '
        Me.txtBak_BackupName.Qualanix_Limits_Max = 0
        Me.txtBak_BackupName.Qualanix_Limits_Mini = 0
        Me.txtBak_BackupName.Location = New System.Drawing.Point(458, 3)
        Me.txtBak_BackupName.MaxLength = 100
        Me.txtBak_BackupName.Name = "txtBak_BackupName"
        Me.txtBak_BackupName.Size = New System.Drawing.Size(187, 21)
        Me.txtBak_BackupName.TabIndex = 11
        '
        'cboBak_MappedDrive
        '
        Me.cboBak_MappedDrive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBak_MappedDrive.FormattingEnabled = True
        Me.cboBak_MappedDrive.Qualanix_Limits_Max = 0
        Me.cboBak_MappedDrive.Qualanix_Limits_Mini = 0
        Me.cboBak_MappedDrive.Location = New System.Drawing.Point(103, 33)
        Me.cboBak_MappedDrive.Name = "cboBak_MappedDrive"
        Me.cboBak_MappedDrive.Size = New System.Drawing.Size(191, 20)
        Me.cboBak_MappedDrive.TabIndex = 12
        '
        'txtBak_MappedPath
        '
        Me.txtBak_MappedPath.Qualanix_Limits_Max = 0
        Me.txtBak_MappedPath.Qualanix_Limits_Mini = 0
        Me.txtBak_MappedPath.Location = New System.Drawing.Point(458, 33)
        Me.txtBak_MappedPath.MaxLength = 300
        Me.txtBak_MappedPath.Name = "txtBak_MappedPath"
        Me.txtBak_MappedPath.Size = New System.Drawing.Size(187, 21)
        Me.txtBak_MappedPath.TabIndex = 13
        '
        'txtBak_ShareUserID
        '
        Me.txtBak_ShareUserID.Qualanix_Limits_Max = 0
        Me.txtBak_ShareUserID.Qualanix_Limits_Mini = 0
        Me.txtBak_ShareUserID.Location = New System.Drawing.Point(103, 63)
        Me.txtBak_ShareUserID.MaxLength = 100
        Me.txtBak_ShareUserID.Name = "txtBak_ShareUserID"
        Me.txtBak_ShareUserID.Size = New System.Drawing.Size(192, 21)
        Me.txtBak_ShareUserID.TabIndex = 14
        '
        'txtBak_ShareUserPwd
        '
        Me.txtBak_ShareUserPwd.Qualanix_Limits_Max = 0
        Me.txtBak_ShareUserPwd.Qualanix_Limits_Mini = 0
        Me.txtBak_ShareUserPwd.Location = New System.Drawing.Point(458, 63)
        Me.txtBak_ShareUserPwd.MaxLength = 100
        Me.txtBak_ShareUserPwd.Name = "txtBak_ShareUserPwd"
        Me.txtBak_ShareUserPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtBak_ShareUserPwd.Size = New System.Drawing.Size(187, 21)
        Me.txtBak_ShareUserPwd.TabIndex = 15
        '
        'chkCompleteShutdown
        '
        Me.chkCompleteShutdown.AutoSize = True
        Me.chkCompleteShutdown.Location = New System.Drawing.Point(543, 6)
        Me.chkCompleteShutdown.Margin = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.chkCompleteShutdown.Name = "chkCompleteShutdown"
        Me.chkCompleteShutdown.Size = New System.Drawing.Size(108, 16)
        Me.chkCompleteShutdown.TabIndex = 2
        Me.chkCompleteShutdown.Text = "任务完成后关机"
        Me.chkCompleteShutdown.UseVisualStyleBackColor = True
        '
        'Frm_BackupDatabase
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(722, 443)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Name = "Frm_BackupDatabase"
        Me.Text = "任 务 设 置"
        Me.TableLayoutPanel23.ResumeLayout(False)
        Me.TableLayoutPanel23.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.GroupBox2.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel23 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtTaskCode As SytaTo.TextBoxEx
    Friend WithEvents lblTaskCode As System.Windows.Forms.Label
    Friend WithEvents txtTaskDesc As SytaTo.TextBoxEx
    Friend WithEvents lblTaskDesc As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents lblDB_Driver As System.Windows.Forms.Label
    Friend WithEvents lblkDB_NTAuthentication As System.Windows.Forms.Label
    Friend WithEvents lblDB_ServerName As System.Windows.Forms.Label
    Friend WithEvents lblDB_ServerPort As System.Windows.Forms.Label
    Friend WithEvents lblDB_UID As System.Windows.Forms.Label
    Friend WithEvents lblDB_PWD As System.Windows.Forms.Label
    Friend WithEvents lblDB_DatabaseName As System.Windows.Forms.Label
    Friend WithEvents lblDB_ConnectionTimeout As System.Windows.Forms.Label
    Friend WithEvents cboDB_Driver As BrameTro.ComboBoxEx
    Friend WithEvents cboDB_NTAuthentication As BrameTro.ComboBoxEx
    Friend WithEvents txtDB_ServerName As SytaTo.TextBoxEx
    Friend WithEvents txtDB_ServerPort As SytaTo.TextBoxEx
    Friend WithEvents txtDB_UID As SytaTo.TextBoxEx
    Friend WithEvents txtDB_PWD As SytaTo.TextBoxEx
    Friend WithEvents txtDB_DatabaseName As SytaTo.TextBoxEx
    Friend WithEvents txtDB_ConnectionTimeout As SytaTo.TextBoxEx
    Friend WithEvents btnTest As System.Windows.Forms.Button
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents chkBak_Differential As System.Windows.Forms.CheckBox
    Friend WithEvents chkBak_Compression As System.Windows.Forms.CheckBox
    Friend WithEvents chkBak_CheckSum As System.Windows.Forms.CheckBox
    Friend WithEvents chkBak_OverWrite As System.Windows.Forms.CheckBox
    Friend WithEvents txtBak_BackupPath As SytaTo.TextBoxEx
    Friend WithEvents txtBak_BackupName As SytaTo.TextBoxEx
    Friend WithEvents cboBak_MappedDrive As BrameTro.ComboBoxEx
    Friend WithEvents txtBak_MappedPath As SytaTo.TextBoxEx
    Friend WithEvents txtBak_ShareUserID As SytaTo.TextBoxEx
    Friend WithEvents txtBak_ShareUserPwd As SytaTo.TextBoxEx
    Friend WithEvents ToolTips As System.Windows.Forms.ToolTip
    Friend WithEvents chkCompleteShutdown As System.Windows.Forms.CheckBox
End Class
