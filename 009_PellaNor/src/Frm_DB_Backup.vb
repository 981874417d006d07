''' <summary>
''' 数据库备份
''' </summary>
Friend Class Frm_DB_Backup

    ''' <summary>
    ''' Runs InitControls once when the form loads, so the fields are filled before the user sees
    ''' them.
    ''' </summary>
    Private Sub Frm_DB_Backup_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Call InitControls()
    End Sub

    Private Sub InitControls()
        Try

            ' A colon in the database name is taken to mean a file path with a drive letter, and
            ' only then may the user edit the name; a plain server database name is shown
            ' read-only.
            If psDB_DatabaseName.IndexOf(":") >= 0 Then
                ''''数据库名称带路径：
                ''''1.Access;2.SqliteDb（第三方数据库需要多修改）
                txtDatabaseName.ReadOnly = False
                txtDatabaseName.Text = psDB_DatabaseName
            Else
                txtDatabaseName.ReadOnly = True
                txtDatabaseName.Text = psDB_DatabaseName
            End If

            Dim iLoop As Integer
            cboMappedDrive.Items.Clear()
            cboMappedDrive.Items.Add("")
            ' Character codes 90 down to 65 are "Z" to "A", so the list reads blank, Z:, Y:, … A:.
            ' The blank first entry means no mapped drive, and CheckData treats it that way.
            For iLoop = 90 To 65 Step -1
                cboMappedDrive.Items.Add(Chr(iLoop) & ":")
            Next
            ' These defaults remain in effect whenever the stored configuration is not loaded
            ' below.
            cboMappedDrive.SelectedIndex = 0
            chkCheckSum.Checked = True
            chkDifferential.Checked = False
            chkCompression.Checked = False
            chkOverWrite.Checked = True

            Dim sTemp As String = ""

            '---是否保存以下备份配置信息
            sTemp = GetXmlElement(psConfigFile, "/DB/Bak_SaveBackupConfig", "0", False)
            ' When the saved flag is "0" or missing, the method returns here. The path, name,
            ' share and option fields then keep their blank or default values instead of the
            ' stored ones.
            If sTemp = "0" Then
                chkSaveBackupConfig.Checked = False
                Exit Sub
            Else
                chkSaveBackupConfig.Checked = True
            End If

            '---获取备份路径信息
            txtBackupPath.Text = GetXmlElement(psConfigFile, "/DB/Bak_BackupPath", "", False)
            '---获取备份名称信息
            txtBackupName.Text = GetXmlElement(psConfigFile, "/DB/Bak_BackupName", "", False)
            '---获取映射盘符信息
            sTemp = GetXmlElement(psConfigFile, "/DB/Bak_MappedDrive", "", False).ToUpper
            ' Plain string comparison that accepts a stored value lying between "A:" and "Z:",
            ' such as "D:". Other values leave the blank entry selected.
            If sTemp >= "A:" And sTemp <= "Z:" Then
                cboMappedDrive.Text = sTemp
            End If

            '---获取共享路径信息
            txtMappedPath.Text = GetXmlElement(psConfigFile, "/DB/Bak_MappedPath", "", False)
            '---获取共享访问用户信息
            txtShareUserID.Text = GetXmlElement(psConfigFile, "/DB/Bak_ShareUserID", "", False)
            '---获取共享访问密码信息
            sTemp = GetXmlElement(psConfigFile, "/DB/Bak_ShareUserPwd", "", False)
            ' An empty stored password is not decrypted, so the password box stays blank.
            If sTemp <> "" Then
                txtShareUserPwd.Text = QualanixDeCrypt1(DeDes(sTemp, False))
            End If

            '---检查校验和
            sTemp = GetXmlElement(psConfigFile, "/DB/Bak_CheckSum", "1", False)
            ' Only the exact text "0" clears a box. Any other stored value checks it, and a
            ' missing key falls back to the default passed to GetXmlElement.
            If sTemp = "0" Then
                chkCheckSum.Checked = False
            Else
                chkCheckSum.Checked = True
            End If

            '---是否为差异备份
            sTemp = GetXmlElement(psConfigFile, "/DB/Bak_Differential", "0", False)
            If sTemp = "0" Then
                chkDifferential.Checked = False
            Else
                chkDifferential.Checked = True
            End If

            '---是否压缩
            sTemp = GetXmlElement(psConfigFile, "/DB/Bak_Compression", "0", False)
            If sTemp = "0" Then
                chkCompression.Checked = False
            Else
                chkCompression.Checked = True
            End If

            '---是否覆盖目标文件
            sTemp = GetXmlElement(psConfigFile, "/DB/Bak_OverWrite", "0", False)
            If sTemp = "0" Then
                chkOverWrite.Checked = False
            Else
                chkOverWrite.Checked = True
            End If

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "初始化窗体内控件时出错.", "", True, True)
        End Try
    End Sub

    Private Sub txtBackupPath_MouseDoubleClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles txtBackupPath.MouseDoubleClick
        Try

            Dim oFBD As New System.Windows.Forms.FolderBrowserDialog
            Dim sTemp As String = ""

            oFBD.Description = "请选择数据库备份路径"
            ' Cancel, or OK with an empty path, leaves the existing text unchanged.
            If oFBD.ShowDialog = DialogResult.OK Then
                sTemp = oFBD.SelectedPath
                If sTemp <> "" Then
                    txtBackupPath.Text = sTemp
                End If
            End If
        Catch ex As Exception
            poEx.Show(System.Reflection.MethodBase.GetCurrentMethod.Name, "选择数据库备份路径时出错:" & vbCrLf & ex.Message)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnOK.Click
        ' Validation runs outside the Try, so a False result simply leaves the form open with the
        ' message CheckData has already shown.
        If Not CheckData() Then Exit Sub
        Try

            ' The trimmed form values are copied into the shared psDB_Bak_* and pbDB_Bak_*
            ' variables. These are the form's only output apart from the config file.
            psDB_Bak_DatabaseName = txtDatabaseName.Text.Trim
            psDB_Bak_BackupPath = txtBackupPath.Text.Trim
            psDB_Bak_BackupName = txtBackupName.Text.Trim
            psDB_Bak_MappedDrive = cboMappedDrive.Text.Trim
            psDB_Bak_MappedPath = txtMappedPath.Text.Trim
            psDB_Bak_ShareUserID = txtShareUserID.Text.Trim
            psDB_Bak_ShareUserPwd = txtShareUserPwd.Text.Trim
            pbDB_Bak_CheckSum = chkCheckSum.Checked
            pbDB_Bak_Differential = chkDifferential.Checked
            pbDB_Bak_Compression = chkCompression.Checked
            pbDB_Bak_OverWrite = chkOverWrite.Checked

            '---保密保存备份信息
            SaveBackupConfig()

            ' The form closes only after the values are copied and the save has run.
            ' SaveBackupConfig reports its own errors, so a failed save still closes the form.
            Me.Close()
        Catch ex As Exception
            ' If copying the values fails, psDB_Bak_DatabaseName is cleared. That leaves it
            ' holding the same empty value CheckData would have rejected.
            psDB_Bak_DatabaseName = ""
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "传递备份参数时出错.", "", True, True)
        End Try
    End Sub

    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Me.Close()
    End Sub

    Private Sub SaveBackupConfig()
        Try
            ' Nothing is written unless the config file already exists, so a missing file means no
            ' settings are kept.
            If IO.File.Exists(psConfigFile) Then

                Dim sTemp As String = ""

                ' Every field is written whether or not the save box is checked. The checkbox only
                ' decides, on the next load, whether InitControls reads these values back.
                SetXmlElement(psConfigFile, "/DB", "Bak_BackupPath", txtBackupPath.Text.Trim(), True, False)
                SetXmlElement(psConfigFile, "/DB", "Bak_BackupName", txtBackupName.Text, True, False)
                SetXmlElement(psConfigFile, "/DB", "Bak_MappedDrive", cboMappedDrive.Text, True, False)
                SetXmlElement(psConfigFile, "/DB", "Bak_MappedPath", txtMappedPath.Text, True, False)
                SetXmlElement(psConfigFile, "/DB", "Bak_ShareUserID", txtShareUserID.Text, True, False)
                ' The password is encrypted with QualanixEnCrypt1 first and EnDes second, and
                ' InitControls undoes them in the opposite order. Change both places together, or
                ' saved passwords will no longer load.
                SetXmlElement(psConfigFile, "/DB", "Bak_ShareUserPwd", EnDes(QualanixEnCrypt1(txtShareUserPwd.Text), False), True, False)

                '---检查校验和
                If chkCheckSum.Checked Then
                    sTemp = "1"
                Else
                    sTemp = "0"
                End If
                ' Checkbox states are stored as "1" or "0", which InitControls compares against
                ' "0".
                SetXmlElement(psConfigFile, "/DB", "Bak_CheckSum", sTemp, True, False)

                '---是否为差异备份
                If chkDifferential.Checked Then
                    sTemp = "1"
                Else
                    sTemp = "0"
                End If
                SetXmlElement(psConfigFile, "/DB", "Bak_Differential", sTemp, True, False)

                '---是否压缩
                If chkCompression.Checked Then
                    sTemp = "1"
                Else
                    sTemp = "0"
                End If
                SetXmlElement(psConfigFile, "/DB", "Bak_Compression", sTemp, True, False)

                '---是否覆盖目标文件
                If chkOverWrite.Checked Then
                    sTemp = "1"
                Else
                    sTemp = "0"
                End If
                SetXmlElement(psConfigFile, "/DB", "Bak_OverWrite", sTemp, True, False)

                '---是否保存以下备份配置信息
                If chkSaveBackupConfig.Checked Then
                    sTemp = "1"
                Else
                    sTemp = "0"
                End If
                ' The flag is written last. InitControls reads it first and stops there when it is
                ' "0".
                SetXmlElement(psConfigFile, "/DB", "Bak_SaveBackupConfig", sTemp, True, False)

            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "变更备份配置信息时出错.", "", True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Returns True only when every check passes. The first failing check shows a warning, moves
    ''' focus to the offending field where there is one, and returns False.
    ''' </summary>
    Private Function CheckData() As Boolean
        Dim bRet As Boolean = False
        Try

            ' An empty database name stops the check before any of the path fields are looked at.
            If txtDatabaseName.Text.Trim = "" Then
                MessageBox.Show("[数据库名称]为空，可能是数据库连接配置信息不正确。", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If

            ' IsLocalFile and CheckFile decide whether a value is accepted. The path is checked
            ' with both, while the backup name is checked only with CheckFile.
            If Not IsLocalFile(txtBackupPath.Text.Trim) Then
                MessageBox.Show("[备份路径]为必填项，且必须为路径格式（如 E:\dbBack\）。", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtBackupPath.Focus()
                Return False
            End If
            If Not CheckFile(txtBackupPath.Text.Trim) Then
                MessageBox.Show("[备份路径]中包启无效字符。", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtBackupPath.Focus()
                Return False
            End If
            If Not CheckFile(txtBackupName.Text.Trim) Then
                MessageBox.Show("[备份名称]中包启无效字符。", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtBackupName.Focus()
                Return False
            End If

            ' The share path and drive checks apply only when a mapped drive is chosen. A blank
            ' drive skips them all.
            If cboMappedDrive.Text <> "" Then
                If txtMappedPath.Text.Trim = "" Then
                    MessageBox.Show("[共享路径]为必填项，且必须为路径格式（如 E:\dbBack\）。", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtMappedPath.Focus()
                    Return False
                End If
                If Not CheckFile(txtMappedPath.Text.Trim) Then
                    MessageBox.Show("[共享路径]中包启无效字符。", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtMappedPath.Focus()
                    Return False
                End If

                ' The backup path must begin with the selected drive, ignoring case. For example,
                ' drive "E:" with path "e:\dbBack\" gives index 0 and passes, while "D:\dbBack\"
                ' gives -1 and fails.
                If txtBackupPath.Text.ToUpper().IndexOf(cboMappedDrive.Text.ToUpper()) <> 0 Then
                    MessageBox.Show("[备份路径]与[映射盘符]不符。", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtBackupPath.Focus()
                    Return False
                End If
            End If
            bRet = True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "检测填写的相关项目时出错.", "", True, True)
            ' An exception counts as failed validation, so btnOK_Click keeps the form open.
            bRet = False
        End Try
        Return bRet
    End Function
End Class
