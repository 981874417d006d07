<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_ResultFeedback
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Me.tlpMessage = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.chkAbnormal = New System.Windows.Forms.CheckBox
        Me.chkFailed = New System.Windows.Forms.CheckBox
        Me.chkStoped = New System.Windows.Forms.CheckBox
        Me.chkSuccessful = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.chkMsgToCell = New System.Windows.Forms.CheckBox
        Me.chkMsgToEmail = New System.Windows.Forms.CheckBox
        Me.gbEmail = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.Label33 = New System.Windows.Forms.Label
        Me.Label23 = New System.Windows.Forms.Label
        Me.Label31 = New System.Windows.Forms.Label
        Me.Label28 = New System.Windows.Forms.Label
        Me.Label24 = New System.Windows.Forms.Label
        Me.Label27 = New System.Windows.Forms.Label
        Me.txtSmtpHost = New SytaTo.TextBoxEx(Me.components)
        Me.txtSmtpPort = New SytaTo.TextBoxEx(Me.components)
        Me.txtSmtpAccount = New SytaTo.TextBoxEx(Me.components)
        Me.txtSmtpPassword = New SytaTo.TextBoxEx(Me.components)
        Me.txtToAddress = New SytaTo.TextBoxEx(Me.components)
        Me.cboEnableSSL = New BrameTro.ComboBoxEx(Me.components)
        Me.gbMessage = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.txtUID = New SytaTo.TextBoxEx(Me.components)
        Me.txtPWD = New SytaTo.TextBoxEx(Me.components)
        Me.txtMsgRecCell = New SytaTo.TextBoxEx(Me.components)
        Me.txtOtherPara = New SytaTo.TextBoxEx(Me.components)
        Me.cboMsgMethod = New BrameTro.ComboBoxEx(Me.components)
        Me.txtMsgSvrUrl = New SytaTo.TextBoxEx(Me.components)
        Me.tlpMessage.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.gbEmail.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.gbMessage.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpMessage
        '
        Me.tlpMessage.BackColor = System.Drawing.Color.White
        Me.tlpMessage.ColumnCount = 1
        Me.tlpMessage.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMessage.Controls.Add(Me.TableLayoutPanel1, 0, 0)
        Me.tlpMessage.Controls.Add(Me.TableLayoutPanel2, 0, 1)
        Me.tlpMessage.Controls.Add(Me.gbEmail, 0, 3)
        Me.tlpMessage.Controls.Add(Me.gbMessage, 0, 5)
        Me.tlpMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tlpMessage.Location = New System.Drawing.Point(0, 10)
        Me.tlpMessage.Name = "tlpMessage"
        Me.tlpMessage.RowCount = 7
        Me.tlpMessage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 60.0!))
        Me.tlpMessage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.tlpMessage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tlpMessage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpMessage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 10.0!))
        Me.tlpMessage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.tlpMessage.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.tlpMessage.Size = New System.Drawing.Size(686, 419)
        Me.tlpMessage.TabIndex = 7
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.chkAbnormal, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkFailed, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.chkStoped, 1, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.chkSuccessful, 0, 1)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 3
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 25.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(680, 54)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'chkAbnormal
        '
        Me.chkAbnormal.AutoSize = True
        Me.chkAbnormal.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkAbnormal.Location = New System.Drawing.Point(3, 3)
        Me.chkAbnormal.Name = "chkAbnormal"
        Me.chkAbnormal.Size = New System.Drawing.Size(132, 19)
        Me.chkAbnormal.TabIndex = 0
        Me.chkAbnormal.Text = "任务异常时发送通知"
        Me.chkAbnormal.UseVisualStyleBackColor = True
        '
        'chkFailed
        '
        Me.chkFailed.AutoSize = True
        Me.chkFailed.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkFailed.Location = New System.Drawing.Point(343, 3)
        Me.chkFailed.Name = "chkFailed"
        Me.chkFailed.Size = New System.Drawing.Size(132, 19)
        Me.chkFailed.TabIndex = 1
        Me.chkFailed.Text = "任务失败时发送通知"
        Me.chkFailed.UseVisualStyleBackColor = True
        '
        'chkStoped
        '
        Me.chkStoped.AutoSize = True
        Me.chkStoped.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkStoped.Location = New System.Drawing.Point(343, 28)
        Me.chkStoped.Name = "chkStoped"
        Me.chkStoped.Size = New System.Drawing.Size(192, 19)
        Me.chkStoped.TabIndex = 3
        Me.chkStoped.Text = "任务无下次执行时间时发送通知"
        Me.chkStoped.UseVisualStyleBackColor = True
        '
        'chkSuccessful
        '
        Me.chkSuccessful.AutoSize = True
        Me.chkSuccessful.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkSuccessful.Location = New System.Drawing.Point(3, 28)
        Me.chkSuccessful.Name = "chkSuccessful"
        Me.chkSuccessful.Size = New System.Drawing.Size(156, 19)
        Me.chkSuccessful.TabIndex = 2
        Me.chkSuccessful.Text = "任务顺利完成时发送通知"
        Me.chkSuccessful.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.chkMsgToCell, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.chkMsgToEmail, 0, 0)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 63)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 1
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(680, 24)
        Me.TableLayoutPanel2.TabIndex = 1
        '
        'chkMsgToCell
        '
        Me.chkMsgToCell.AutoSize = True
        Me.chkMsgToCell.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkMsgToCell.Location = New System.Drawing.Point(343, 3)
        Me.chkMsgToCell.Name = "chkMsgToCell"
        Me.chkMsgToCell.Size = New System.Drawing.Size(120, 18)
        Me.chkMsgToCell.TabIndex = 1
        Me.chkMsgToCell.Text = "启用手机短信通知"
        Me.chkMsgToCell.UseVisualStyleBackColor = True
        '
        'chkMsgToEmail
        '
        Me.chkMsgToEmail.AutoSize = True
        Me.chkMsgToEmail.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkMsgToEmail.Location = New System.Drawing.Point(3, 3)
        Me.chkMsgToEmail.Name = "chkMsgToEmail"
        Me.chkMsgToEmail.Size = New System.Drawing.Size(96, 18)
        Me.chkMsgToEmail.TabIndex = 0
        Me.chkMsgToEmail.Text = "启用邮件通知"
        Me.chkMsgToEmail.UseVisualStyleBackColor = True
        '
        'gbEmail
        '
        Me.gbEmail.Controls.Add(Me.TableLayoutPanel3)
        Me.gbEmail.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbEmail.Location = New System.Drawing.Point(3, 103)
        Me.gbEmail.Name = "gbEmail"
        Me.gbEmail.Padding = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.gbEmail.Size = New System.Drawing.Size(680, 114)
        Me.gbEmail.TabIndex = 2
        Me.gbEmail.TabStop = False
        Me.gbEmail.Text = "邮件通知设置 （邮件服务器需设置允许POP3收发邮件）"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 4
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label33, 2, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label23, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label31, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label28, 2, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label24, 2, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label27, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtSmtpHost, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtSmtpPort, 3, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtSmtpAccount, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtSmtpPassword, 3, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtToAddress, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.cboEnableSSL, 3, 2)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 20)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 3
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(674, 91)
        Me.TableLayoutPanel3.TabIndex = 5
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(340, 67)
        Me.Label33.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(89, 12)
        Me.Label33.TabIndex = 5
        Me.Label33.Text = "启用加密连接："
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(3, 7)
        Me.Label23.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(101, 12)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "SMTP服务器地址："
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(3, 67)
        Me.Label31.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(77, 12)
        Me.Label31.TabIndex = 4
        Me.Label31.Text = "收件人地址："
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(340, 37)
        Me.Label28.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(77, 12)
        Me.Label28.TabIndex = 3
        Me.Label28.Text = "发件人密码："
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(340, 7)
        Me.Label24.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(101, 12)
        Me.Label24.TabIndex = 1
        Me.Label24.Text = "SMTP服务器端口："
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(3, 37)
        Me.Label27.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(77, 12)
        Me.Label27.TabIndex = 2
        Me.Label27.Text = "发件人帐号："
        '
        'txtSmtpHost
        '
        Me.txtSmtpHost.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.C_All
        Me.txtSmtpHost.Qualanix_Limits_Max = 0
        Me.txtSmtpHost.Qualanix_Limits_Mini = 0
        Me.txtSmtpHost.Location = New System.Drawing.Point(123, 3)
        Me.txtSmtpHost.MaxLength = 100
        Me.txtSmtpHost.Name = "txtSmtpHost"
        Me.txtSmtpHost.Size = New System.Drawing.Size(180, 21)
        Me.txtSmtpHost.TabIndex = 0
        '
        'txtSmtpPort
        '
        Me.txtSmtpPort.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.N_Number
        Me.txtSmtpPort.Qualanix_Limits_Max = 65535
        Me.txtSmtpPort.Qualanix_Limits_Mini = 0
        Me.txtSmtpPort.Location = New System.Drawing.Point(460, 3)
        Me.txtSmtpPort.MaxLength = 5
        Me.txtSmtpPort.Name = "txtSmtpPort"
        Me.txtSmtpPort.Size = New System.Drawing.Size(180, 21)
        Me.txtSmtpPort.TabIndex = 1
        Me.txtSmtpPort.Text = "25"
        '
        'txtSmtpAccount
        '
        Me.txtSmtpAccount.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.C_All
        Me.txtSmtpAccount.Qualanix_Limits_Max = 0
        Me.txtSmtpAccount.Qualanix_Limits_Mini = 0
        Me.txtSmtpAccount.Location = New System.Drawing.Point(123, 33)
        Me.txtSmtpAccount.MaxLength = 100
        Me.txtSmtpAccount.Name = "txtSmtpAccount"
        Me.txtSmtpAccount.Size = New System.Drawing.Size(180, 21)
        Me.txtSmtpAccount.TabIndex = 2
        '
        'txtSmtpPassword
        '
        Me.txtSmtpPassword.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.C_All
        Me.txtSmtpPassword.Qualanix_Limits_Max = 0
        Me.txtSmtpPassword.Qualanix_Limits_Mini = 0
        Me.txtSmtpPassword.Location = New System.Drawing.Point(460, 33)
        Me.txtSmtpPassword.MaxLength = 100
        Me.txtSmtpPassword.Name = "txtSmtpPassword"
        Me.txtSmtpPassword.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtSmtpPassword.Size = New System.Drawing.Size(180, 21)
        Me.txtSmtpPassword.TabIndex = 3
        '
        'txtToAddress
        '
        Me.txtToAddress.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.C_All
        Me.txtToAddress.Qualanix_Limits_Max = 0
        Me.txtToAddress.Qualanix_Limits_Mini = 0
        Me.txtToAddress.Location = New System.Drawing.Point(123, 63)
        Me.txtToAddress.MaxLength = 100
        Me.txtToAddress.Name = "txtToAddress"
        Me.txtToAddress.Size = New System.Drawing.Size(179, 21)
        Me.txtToAddress.TabIndex = 4
        '
        'cboEnableSSL
        '
        Me.cboEnableSSL.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEnableSSL.FormattingEnabled = True
        Me.cboEnableSSL.Qualanix_Limits_Max = 0
        Me.cboEnableSSL.Qualanix_Limits_Mini = 0
        Me.cboEnableSSL.Location = New System.Drawing.Point(460, 63)
        Me.cboEnableSSL.Name = "cboEnableSSL"
        Me.cboEnableSSL.Size = New System.Drawing.Size(180, 20)
        Me.cboEnableSSL.TabIndex = 5
        '
        'gbMessage
        '
        Me.gbMessage.Controls.Add(Me.TableLayoutPanel4)
        Me.gbMessage.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gbMessage.Location = New System.Drawing.Point(3, 233)
        Me.gbMessage.Name = "gbMessage"
        Me.gbMessage.Padding = New System.Windows.Forms.Padding(3, 6, 3, 3)
        Me.gbMessage.Size = New System.Drawing.Size(680, 114)
        Me.gbMessage.TabIndex = 3
        Me.gbMessage.TabStop = False
        Me.gbMessage.Text = "手机短信通知设置"
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 4
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 120.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label2, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.Label3, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label4, 2, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.Label5, 0, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.Label6, 2, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.txtUID, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.txtPWD, 3, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.txtMsgRecCell, 1, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.txtOtherPara, 3, 2)
        Me.TableLayoutPanel4.Controls.Add(Me.cboMsgMethod, 3, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.txtMsgSvrUrl, 1, 0)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 20)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 3
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(674, 91)
        Me.TableLayoutPanel4.TabIndex = 0
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(3, 7)
        Me.Label1.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(101, 12)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "短信服务器地址："
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(340, 7)
        Me.Label2.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 12)
        Me.Label2.TabIndex = 1
        Me.Label2.Text = "发送方式："
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(3, 37)
        Me.Label3.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 12)
        Me.Label3.TabIndex = 2
        Me.Label3.Text = "用户名："
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(340, 37)
        Me.Label4.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(41, 12)
        Me.Label4.TabIndex = 3
        Me.Label4.Text = "密码："
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(3, 67)
        Me.Label5.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(89, 12)
        Me.Label5.TabIndex = 4
        Me.Label5.Text = "接收手机号码："
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(340, 67)
        Me.Label6.Margin = New System.Windows.Forms.Padding(3, 7, 3, 0)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 12)
        Me.Label6.TabIndex = 5
        Me.Label6.Text = "其它参数："
        '
        'txtUID
        '
        Me.txtUID.Qualanix_Limits_Max = 0
        Me.txtUID.Qualanix_Limits_Mini = 0
        Me.txtUID.Location = New System.Drawing.Point(123, 33)
        Me.txtUID.MaxLength = 100
        Me.txtUID.Name = "txtUID"
        Me.txtUID.Size = New System.Drawing.Size(179, 21)
        Me.txtUID.TabIndex = 8
        '
        'txtPWD
        '
        Me.txtPWD.Qualanix_Limits_Max = 0
        Me.txtPWD.Qualanix_Limits_Mini = 0
        Me.txtPWD.Location = New System.Drawing.Point(460, 33)
        Me.txtPWD.MaxLength = 100
        Me.txtPWD.Name = "txtPWD"
        Me.txtPWD.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtPWD.Size = New System.Drawing.Size(180, 21)
        Me.txtPWD.TabIndex = 9
        '
        'txtMsgRecCell
        '
        Me.txtMsgRecCell.Qualanix_Limits_Max = 0
        Me.txtMsgRecCell.Qualanix_Limits_Mini = 0
        Me.txtMsgRecCell.Location = New System.Drawing.Point(123, 63)
        Me.txtMsgRecCell.MaxLength = 100
        Me.txtMsgRecCell.Name = "txtMsgRecCell"
        Me.txtMsgRecCell.Size = New System.Drawing.Size(179, 21)
        Me.txtMsgRecCell.TabIndex = 10
        '
        'txtOtherPara
        '
        Me.txtOtherPara.Qualanix_Limits_Max = 0
        Me.txtOtherPara.Qualanix_Limits_Mini = 0
        Me.txtOtherPara.Location = New System.Drawing.Point(460, 63)
        Me.txtOtherPara.MaxLength = 200
        Me.txtOtherPara.Name = "txtOtherPara"
        Me.txtOtherPara.Size = New System.Drawing.Size(180, 21)
        Me.txtOtherPara.TabIndex = 11
        '
        'cboMsgMethod
        '
        Me.cboMsgMethod.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMsgMethod.FormattingEnabled = True
        Me.cboMsgMethod.Qualanix_Limits_Max = 0
        Me.cboMsgMethod.Qualanix_Limits_Mini = 0
        Me.cboMsgMethod.Location = New System.Drawing.Point(460, 3)
        Me.cboMsgMethod.Name = "cboMsgMethod"
        Me.cboMsgMethod.Size = New System.Drawing.Size(180, 20)
        Me.cboMsgMethod.TabIndex = 7
        '
        'txtMsgSvrUrl
        '
        Me.txtMsgSvrUrl.Qualanix_Limits_Max = 0
        Me.txtMsgSvrUrl.Qualanix_Limits_Mini = 0
        Me.txtMsgSvrUrl.Location = New System.Drawing.Point(123, 3)
        Me.txtMsgSvrUrl.MaxLength = 200
        Me.txtMsgSvrUrl.Name = "txtMsgSvrUrl"
        Me.txtMsgSvrUrl.Size = New System.Drawing.Size(179, 21)
        Me.txtMsgSvrUrl.TabIndex = 6
        '
        'Frm_ResultFeedback
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.Color.White
        Me.ClientSize = New System.Drawing.Size(686, 429)
        Me.Controls.Add(Me.tlpMessage)
        Me.Name = "Frm_ResultFeedback"
        Me.Padding = New System.Windows.Forms.Padding(0, 10, 0, 0)
        Me.Text = "执行结果反馈"
        Me.tlpMessage.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel1.PerformLayout()
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.gbEmail.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.gbMessage.ResumeLayout(False)
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpMessage As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkAbnormal As System.Windows.Forms.CheckBox
    Friend WithEvents chkFailed As System.Windows.Forms.CheckBox
    Friend WithEvents chkStoped As System.Windows.Forms.CheckBox
    Friend WithEvents chkSuccessful As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents chkMsgToCell As System.Windows.Forms.CheckBox
    Friend WithEvents chkMsgToEmail As System.Windows.Forms.CheckBox
    Friend WithEvents gbEmail As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents txtSmtpHost As SytaTo.TextBoxEx
    Friend WithEvents txtSmtpPort As SytaTo.TextBoxEx
    Friend WithEvents txtSmtpAccount As SytaTo.TextBoxEx
    Friend WithEvents txtSmtpPassword As SytaTo.TextBoxEx
    Friend WithEvents txtToAddress As SytaTo.TextBoxEx
    Friend WithEvents cboEnableSSL As BrameTro.ComboBoxEx
    Friend WithEvents gbMessage As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents txtMsgSvrUrl As SytaTo.TextBoxEx
    Friend WithEvents txtUID As SytaTo.TextBoxEx
    Friend WithEvents txtPWD As SytaTo.TextBoxEx
    Friend WithEvents txtMsgRecCell As SytaTo.TextBoxEx
    Friend WithEvents txtOtherPara As SytaTo.TextBoxEx
    Friend WithEvents cboMsgMethod As BrameTro.ComboBoxEx
End Class
