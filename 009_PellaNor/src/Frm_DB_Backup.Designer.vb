<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Frm_DB_Backup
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
        Me.Label1 = New System.Windows.Forms.Label
        Me.Label2 = New System.Windows.Forms.Label
        Me.Label3 = New System.Windows.Forms.Label
        Me.Label4 = New System.Windows.Forms.Label
        Me.Label5 = New System.Windows.Forms.Label
        Me.Label6 = New System.Windows.Forms.Label
        Me.Label7 = New System.Windows.Forms.Label
        Me.chkCheckSum = New System.Windows.Forms.CheckBox
        Me.chkDifferential = New System.Windows.Forms.CheckBox
        Me.chkOverWrite = New System.Windows.Forms.CheckBox
        Me.chkCompression = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel
        Me.TableLayoutPanel2 = New System.Windows.Forms.TableLayoutPanel
        Me.txtDatabaseName = New System.Windows.Forms.TextBox
        Me.txtBackupPath = New System.Windows.Forms.TextBox
        Me.txtBackupName = New System.Windows.Forms.TextBox
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.TableLayoutPanel3 = New System.Windows.Forms.TableLayoutPanel
        Me.cboMappedDrive = New System.Windows.Forms.ComboBox
        Me.txtMappedPath = New System.Windows.Forms.TextBox
        Me.txtShareUserID = New System.Windows.Forms.TextBox
        Me.txtShareUserPwd = New System.Windows.Forms.TextBox
        Me.TableLayoutPanel4 = New System.Windows.Forms.TableLayoutPanel
        Me.chkSaveBackupConfig = New System.Windows.Forms.CheckBox
        Me.TableLayoutPanel5 = New System.Windows.Forms.TableLayoutPanel
        Me.btnOK = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.TableLayoutPanel1.SuspendLayout()
        Me.TableLayoutPanel2.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TableLayoutPanel3.SuspendLayout()
        Me.TableLayoutPanel4.SuspendLayout()
        Me.TableLayoutPanel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label1.Location = New System.Drawing.Point(3, 0)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(77, 30)
        Me.Label1.TabIndex = 0
        Me.Label1.Text = "数据库名称："
        Me.Label1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label2.Location = New System.Drawing.Point(3, 30)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(65, 30)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "备份路径："
        Me.Label2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label3.Location = New System.Drawing.Point(3, 60)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(65, 30)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "备份名称："
        Me.Label3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label4.Location = New System.Drawing.Point(3, 0)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(65, 30)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "映射盘符："
        Me.Label4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label5.Location = New System.Drawing.Point(3, 30)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(65, 30)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "映射路径："
        Me.Label5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label6.Location = New System.Drawing.Point(3, 60)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(65, 30)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "用 户 名："
        Me.Label6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Dock = System.Windows.Forms.DockStyle.Left
        Me.Label7.Location = New System.Drawing.Point(3, 90)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(65, 33)
        Me.Label7.TabIndex = 0
        Me.Label7.Text = "密    码："
        Me.Label7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'chkCheckSum
        '
        Me.chkCheckSum.AutoSize = True
        Me.chkCheckSum.Checked = True
        Me.chkCheckSum.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkCheckSum.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkCheckSum.Location = New System.Drawing.Point(3, 33)
        Me.chkCheckSum.Name = "chkCheckSum"
        Me.chkCheckSum.Size = New System.Drawing.Size(84, 24)
        Me.chkCheckSum.TabIndex = 9
        Me.chkCheckSum.Text = "检查校验和"
        Me.chkCheckSum.UseVisualStyleBackColor = True
        '
        'chkDifferential
        '
        Me.chkDifferential.AutoSize = True
        Me.TableLayoutPanel4.SetColumnSpan(Me.chkDifferential, 2)
        Me.chkDifferential.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkDifferential.Location = New System.Drawing.Point(3, 3)
        Me.chkDifferential.Name = "chkDifferential"
        Me.chkDifferential.Size = New System.Drawing.Size(192, 24)
        Me.chkDifferential.TabIndex = 7
        Me.chkDifferential.Text = "差异备份（不选表示完全备份）"
        Me.chkDifferential.UseVisualStyleBackColor = True
        '
        'chkOverWrite
        '
        Me.chkOverWrite.AutoSize = True
        Me.chkOverWrite.Checked = True
        Me.chkOverWrite.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkOverWrite.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkOverWrite.Location = New System.Drawing.Point(103, 33)
        Me.chkOverWrite.Name = "chkOverWrite"
        Me.chkOverWrite.Size = New System.Drawing.Size(96, 24)
        Me.chkOverWrite.TabIndex = 10
        Me.chkOverWrite.Text = "覆盖目标文件"
        Me.chkOverWrite.UseVisualStyleBackColor = True
        '
        'chkCompression
        '
        Me.chkCompression.AutoSize = True
        Me.chkCompression.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkCompression.Location = New System.Drawing.Point(213, 3)
        Me.chkCompression.Name = "chkCompression"
        Me.chkCompression.Size = New System.Drawing.Size(204, 24)
        Me.chkCompression.TabIndex = 8
        Me.chkCompression.Text = "压缩（仅2008版或更高版本支持）"
        Me.chkCompression.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.ColumnCount = 1
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel2, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.GroupBox1, 0, 1)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel4, 0, 2)
        Me.TableLayoutPanel1.Controls.Add(Me.TableLayoutPanel5, 0, 3)
        Me.TableLayoutPanel1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(5, 10)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 4
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 96.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 158.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 66.0!))
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(429, 371)
        Me.TableLayoutPanel1.TabIndex = 1
        '
        'TableLayoutPanel2
        '
        Me.TableLayoutPanel2.ColumnCount = 2
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 115.0!))
        Me.TableLayoutPanel2.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel2.Controls.Add(Me.Label3, 0, 2)
        Me.TableLayoutPanel2.Controls.Add(Me.Label1, 0, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.Label2, 0, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtDatabaseName, 1, 0)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBackupPath, 1, 1)
        Me.TableLayoutPanel2.Controls.Add(Me.txtBackupName, 1, 2)
        Me.TableLayoutPanel2.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel2.Location = New System.Drawing.Point(3, 3)
        Me.TableLayoutPanel2.Name = "TableLayoutPanel2"
        Me.TableLayoutPanel2.RowCount = 3
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel2.Size = New System.Drawing.Size(423, 90)
        Me.TableLayoutPanel2.TabIndex = 0
        '
        'txtDatabaseName
        '
        Me.txtDatabaseName.Font = New System.Drawing.Font("宋体", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtDatabaseName.Location = New System.Drawing.Point(118, 3)
        Me.txtDatabaseName.MaxLength = 200
        Me.txtDatabaseName.Name = "txtDatabaseName"
        Me.txtDatabaseName.ReadOnly = True
        Me.txtDatabaseName.Size = New System.Drawing.Size(291, 25)
        Me.txtDatabaseName.TabIndex = 0
        '
        'txtBackupPath
        '
        Me.txtBackupPath.Font = New System.Drawing.Font("宋体", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtBackupPath.Location = New System.Drawing.Point(118, 33)
        Me.txtBackupPath.MaxLength = 255
        Me.txtBackupPath.Name = "txtBackupPath"
        Me.txtBackupPath.Size = New System.Drawing.Size(291, 25)
        Me.txtBackupPath.TabIndex = 1
        '
        'txtBackupName
        '
        Me.txtBackupName.Font = New System.Drawing.Font("宋体", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtBackupName.Location = New System.Drawing.Point(118, 63)
        Me.txtBackupName.MaxLength = 255
        Me.txtBackupName.Name = "txtBackupName"
        Me.txtBackupName.Size = New System.Drawing.Size(291, 25)
        Me.txtBackupName.TabIndex = 2
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.TableLayoutPanel3)
        Me.GroupBox1.Dock = System.Windows.Forms.DockStyle.Fill
        Me.GroupBox1.Location = New System.Drawing.Point(3, 103)
        Me.GroupBox1.Margin = New System.Windows.Forms.Padding(3, 7, 3, 3)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Padding = New System.Windows.Forms.Padding(3, 8, 3, 3)
        Me.GroupBox1.Size = New System.Drawing.Size(423, 148)
        Me.GroupBox1.TabIndex = 1
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "备份至远程共享（非远程备份无须填写）"
        '
        'TableLayoutPanel3
        '
        Me.TableLayoutPanel3.ColumnCount = 2
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 112.0!))
        Me.TableLayoutPanel3.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel3.Controls.Add(Me.Label4, 0, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.Label5, 0, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.Label6, 0, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.Label7, 0, 3)
        Me.TableLayoutPanel3.Controls.Add(Me.cboMappedDrive, 1, 0)
        Me.TableLayoutPanel3.Controls.Add(Me.txtMappedPath, 1, 1)
        Me.TableLayoutPanel3.Controls.Add(Me.txtShareUserID, 1, 2)
        Me.TableLayoutPanel3.Controls.Add(Me.txtShareUserPwd, 1, 3)
        Me.TableLayoutPanel3.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel3.Location = New System.Drawing.Point(3, 22)
        Me.TableLayoutPanel3.Name = "TableLayoutPanel3"
        Me.TableLayoutPanel3.RowCount = 4
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Absolute, 30.0!))
        Me.TableLayoutPanel3.Size = New System.Drawing.Size(417, 123)
        Me.TableLayoutPanel3.TabIndex = 0
        '
        'cboMappedDrive
        '
        Me.cboMappedDrive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMappedDrive.Font = New System.Drawing.Font("宋体", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.cboMappedDrive.FormattingEnabled = True
        Me.cboMappedDrive.Location = New System.Drawing.Point(115, 3)
        Me.cboMappedDrive.MaxLength = 2
        Me.cboMappedDrive.Name = "cboMappedDrive"
        Me.cboMappedDrive.Size = New System.Drawing.Size(291, 23)
        Me.cboMappedDrive.TabIndex = 3
        '
        'txtMappedPath
        '
        Me.txtMappedPath.Font = New System.Drawing.Font("宋体", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtMappedPath.Location = New System.Drawing.Point(115, 33)
        Me.txtMappedPath.MaxLength = 255
        Me.txtMappedPath.Name = "txtMappedPath"
        Me.txtMappedPath.Size = New System.Drawing.Size(291, 25)
        Me.txtMappedPath.TabIndex = 3
        '
        'txtShareUserID
        '
        Me.txtShareUserID.Font = New System.Drawing.Font("宋体", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtShareUserID.Location = New System.Drawing.Point(115, 63)
        Me.txtShareUserID.MaxLength = 50
        Me.txtShareUserID.Name = "txtShareUserID"
        Me.txtShareUserID.Size = New System.Drawing.Size(291, 25)
        Me.txtShareUserID.TabIndex = 5
        '
        'txtShareUserPwd
        '
        Me.txtShareUserPwd.Font = New System.Drawing.Font("宋体", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(134, Byte))
        Me.txtShareUserPwd.Location = New System.Drawing.Point(115, 93)
        Me.txtShareUserPwd.MaxLength = 50
        Me.txtShareUserPwd.Name = "txtShareUserPwd"
        Me.txtShareUserPwd.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtShareUserPwd.Size = New System.Drawing.Size(291, 25)
        Me.txtShareUserPwd.TabIndex = 6
        '
        'TableLayoutPanel4
        '
        Me.TableLayoutPanel4.ColumnCount = 3
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 100.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 110.0!))
        Me.TableLayoutPanel4.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel4.Controls.Add(Me.chkOverWrite, 1, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.chkCheckSum, 0, 1)
        Me.TableLayoutPanel4.Controls.Add(Me.chkDifferential, 0, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.chkCompression, 2, 0)
        Me.TableLayoutPanel4.Controls.Add(Me.chkSaveBackupConfig, 2, 1)
        Me.TableLayoutPanel4.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel4.Location = New System.Drawing.Point(3, 257)
        Me.TableLayoutPanel4.Name = "TableLayoutPanel4"
        Me.TableLayoutPanel4.RowCount = 2
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel4.Size = New System.Drawing.Size(423, 60)
        Me.TableLayoutPanel4.TabIndex = 2
        '
        'chkSaveBackupConfig
        '
        Me.chkSaveBackupConfig.AutoSize = True
        Me.chkSaveBackupConfig.Dock = System.Windows.Forms.DockStyle.Left
        Me.chkSaveBackupConfig.ForeColor = System.Drawing.Color.Red
        Me.chkSaveBackupConfig.Location = New System.Drawing.Point(213, 33)
        Me.chkSaveBackupConfig.Name = "chkSaveBackupConfig"
        Me.chkSaveBackupConfig.Size = New System.Drawing.Size(120, 24)
        Me.chkSaveBackupConfig.TabIndex = 11
        Me.chkSaveBackupConfig.Text = "保存以上配置信息"
        Me.chkSaveBackupConfig.UseVisualStyleBackColor = True
        '
        'TableLayoutPanel5
        '
        Me.TableLayoutPanel5.ColumnCount = 4
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel5.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Absolute, 50.0!))
        Me.TableLayoutPanel5.Controls.Add(Me.btnOK, 1, 0)
        Me.TableLayoutPanel5.Controls.Add(Me.btnClose, 2, 0)
        Me.TableLayoutPanel5.Dock = System.Windows.Forms.DockStyle.Fill
        Me.TableLayoutPanel5.Location = New System.Drawing.Point(3, 330)
        Me.TableLayoutPanel5.Margin = New System.Windows.Forms.Padding(3, 10, 3, 3)
        Me.TableLayoutPanel5.Name = "TableLayoutPanel5"
        Me.TableLayoutPanel5.RowCount = 1
        Me.TableLayoutPanel5.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 100.0!))
        Me.TableLayoutPanel5.Size = New System.Drawing.Size(423, 38)
        Me.TableLayoutPanel5.TabIndex = 3
        '
        'btnOK
        '
        Me.btnOK.Dock = System.Windows.Forms.DockStyle.Left
        Me.btnOK.Location = New System.Drawing.Point(53, 3)
        Me.btnOK.Name = "btnOK"
        Me.btnOK.Size = New System.Drawing.Size(120, 32)
        Me.btnOK.TabIndex = 12
        Me.btnOK.Text = "备 份 (&B)"
        Me.btnOK.UseVisualStyleBackColor = True
        '
        'btnClose
        '
        Me.btnClose.Dock = System.Windows.Forms.DockStyle.Right
        Me.btnClose.Location = New System.Drawing.Point(249, 3)
        Me.btnClose.Name = "btnClose"
        Me.btnClose.Size = New System.Drawing.Size(120, 32)
        Me.btnClose.TabIndex = 13
        Me.btnClose.Text = "取 消 (&C)"
        Me.btnClose.UseVisualStyleBackColor = True
        '
        'Frm_DB_Backup
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(439, 386)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.MaximizeBox = False
        Me.Name = "Frm_DB_Backup"
        Me.Padding = New System.Windows.Forms.Padding(5, 10, 5, 5)
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "数据库备份"
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.TableLayoutPanel2.ResumeLayout(False)
        Me.TableLayoutPanel2.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.TableLayoutPanel3.ResumeLayout(False)
        Me.TableLayoutPanel3.PerformLayout()
        Me.TableLayoutPanel4.ResumeLayout(False)
        Me.TableLayoutPanel4.PerformLayout()
        Me.TableLayoutPanel5.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents chkCheckSum As System.Windows.Forms.CheckBox
    Friend WithEvents chkDifferential As System.Windows.Forms.CheckBox
    Friend WithEvents chkOverWrite As System.Windows.Forms.CheckBox
    Friend WithEvents chkCompression As System.Windows.Forms.CheckBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel2 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TableLayoutPanel3 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents TableLayoutPanel4 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents txtDatabaseName As System.Windows.Forms.TextBox
    Friend WithEvents txtBackupPath As System.Windows.Forms.TextBox
    Friend WithEvents txtBackupName As System.Windows.Forms.TextBox
    Friend WithEvents cboMappedDrive As System.Windows.Forms.ComboBox
    Friend WithEvents txtMappedPath As System.Windows.Forms.TextBox
    Friend WithEvents txtShareUserID As System.Windows.Forms.TextBox
    Friend WithEvents txtShareUserPwd As System.Windows.Forms.TextBox
    Friend WithEvents TableLayoutPanel5 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents btnOK As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents chkSaveBackupConfig As System.Windows.Forms.CheckBox
End Class
