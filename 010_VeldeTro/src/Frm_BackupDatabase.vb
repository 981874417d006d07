' Edits the settings of a database backup task: connection fields for one of several providers, a
' backup path and name with backup options, and an optional mapped drive with share credentials.
' On load the driver, authentication and drive lists are filled. Their selection handlers then
' relabel, clear, prefill or disable the dependent fields. InputCheck validates the fields in a
' fixed order and stops at the first bad one, and the connection test runs it first.
' GetInformation copies every field into a TasksFun.Qualanix_S_BackupDatabase value, and
' SetInformation loads one back into the controls.
Imports CyteLix
Imports SytaTo.TextBoxEx
Imports BrameTro.ComboBoxEx

Friend Class Frm_BackupDatabase

    Private Sub Frm_BackupDatabase_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Filling the lists and setting each combo's text to its first item makes SqlClient, SQL
        ' Server authentication and an empty mapped drive the starting choices.
        InitControls()

    End Sub

    Private Sub Frm_BackupDatabase_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Shown
        ' Focus is set in Shown rather than Load because a control cannot take focus before the
        ' form is visible.
        txtTaskCode.Focus()
    End Sub

    Private Sub cboDB_Driver_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDB_Driver.SelectedIndexChanged
        ' Labels, the database box's input type and its tooltip are first reset to their defaults,
        ' and only the selected driver's case overrides them. Switching from a file-based driver
        ' back to SqlClient or OleDb therefore restores the plain "database name" layout.
        Try
            lblDB_ServerName.Text = "服务器名称："
            lblDB_DatabaseName.Text = "数据库名称："
            txtDB_DatabaseName.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.C_All
            ToolTips.SetToolTip(txtDB_DatabaseName, "")
            Select Case cboDB_Driver.Text
                Case "SqlLocalDB"
                    ' The prefix "(LocalDB)" is 9 characters. A longer server name that already
                    ' starts with it in any case is kept, for example "(localdb)\v12.0;Database=".
                    ' Anything else is replaced, including a name exactly 9 characters long such
                    ' as "(LocalDB)", which takes the else branch.
                    If txtDB_ServerName.Text.Length > 9 Then
                        If txtDB_ServerName.Text.Substring(0, 9).ToUpper <> "(LOCALDB)" Then
                            txtDB_ServerName.Text = "(LocalDB)\v11.0;Database="
                        End If
                    Else
                        txtDB_ServerName.Text = "(LocalDB)\v11.0;Database="
                    End If
                    txtDB_UID.Text = ""
                    lblDB_DatabaseName.Text = "数据库文件："
                    txtDB_DatabaseName.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.O_File
                    ToolTips.SetToolTip(txtDB_DatabaseName, "双击选择数据库")
                Case "SqlExpress"
                    ' The server name is prefilled only when blank, so a server name the user
                    ' typed is kept.
                    If txtDB_ServerName.Text.Trim = "" Then
                        txtDB_ServerName.Text = ".\SqlExpress"
                    End If
                Case "ODBC"
                    lblDB_ServerName.Text = "ＤＳＮ名称："
                Case "Access"
                    ' The server name and user ID are cleared, and the database box becomes a file
                    ' picker, because here the database is given as a file.
                    txtDB_ServerName.Text = ""
                    txtDB_UID.Text = ""
                    lblDB_DatabaseName.Text = "数据库文件："
                    txtDB_DatabaseName.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.O_File
                    ToolTips.SetToolTip(txtDB_DatabaseName, "双击选择数据库")
            End Select

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "变更数据库驱动时出错", "", True, True)
        End Try
    End Sub
    Private Sub cboDB_NTAuthentication_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDB_NTAuthentication.SelectedIndexChanged
        ' The authentication items are prefixed "0." and "1.", and "0" is SQL Server
        ' authentication. Any other value clears and disables the user name and password, so stale
        ' credentials are not carried into the saved task.
        If cboDB_NTAuthentication.Qualanix_GetSeparatorStringValue(Qualanix_csComboBoxSeparator, Qualanix_Position.Left, "", Qualanix_Position.Left, "", False) = "0" Then
            txtDB_UID.Enabled = True
            txtDB_PWD.Enabled = True
        Else
            txtDB_UID.Text = ""
            txtDB_UID.Enabled = False
            txtDB_PWD.Text = ""
            txtDB_PWD.Enabled = False
        End If
    End Sub
    Private Sub cboBak_MappedDrive_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboBak_MappedDrive.SelectedIndexChanged
        ' With no drive letter chosen, the mapped path and share credentials are cleared and
        ' disabled. Choosing a letter only re-enables them and leaves their text empty.
        If cboBak_MappedDrive.Text = "" Then
            txtBak_MappedPath.Text = ""
            txtBak_MappedPath.Enabled = False
            txtBak_ShareUserID.Text = ""
            txtBak_ShareUserID.Enabled = False
            txtBak_ShareUserPwd.Text = ""
            txtBak_ShareUserPwd.Enabled = False

        Else
            txtBak_MappedPath.Enabled = True
            txtBak_ShareUserID.Enabled = True
            txtBak_ShareUserPwd.Enabled = True

        End If
    End Sub

    Private Sub btnTest_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles btnTest.Click
        ' Validation runs first so that the Int32.Parse of the port below only sees text that
        ' parsed as an integer.
        If InputCheck() = False Then Exit Sub
        Try
            Dim sDB_Driver As String = cboDB_Driver.Text
            Dim sDB_ServerName As String = txtDB_ServerName.Text
            Dim sDB_ServerPort As String = Int32.Parse(txtDB_ServerPort.Text)
            Dim sDB_DatabaseName As String = txtDB_DatabaseName.Text
            Dim sDB_UID As String = txtDB_UID.Text
            Dim sDB_PWD As String = txtDB_PWD.Text
            Dim sDB_ConnectionTimeout As String = txtDB_ConnectionTimeout.Text
            ' The authentication value "0" or "1" converts to a Boolean by VB string conversion,
            ' so "1" (Windows authentication) gives True.
            Dim bDB_NTAuthentication As Boolean = cboDB_NTAuthentication.Qualanix_GetSeparatorStringValue(Qualanix_csComboBoxSeparator, Qualanix_Position.Left, "", Qualanix_Position.Left, "", False)
            Dim sConnectionString As String
            Dim sDisplayVersion As String = ""
            Dim oDB As New PellaNor.MsSQL("db.config", False, False, False, "SqlClient;SqlLocalDB;SqlExpress;OleDb;Odbc;Access")
            Dim bIsOK As Boolean
            sConnectionString = oDB.GetConnectionString(sDB_Driver, _
                  sDB_ServerName, _
                  sDB_ServerPort, _
                  sDB_DatabaseName, _
                  sDB_UID, _
                  sDB_PWD, _
                  sDB_ConnectionTimeout, _
                  bDB_NTAuthentication)

            ' Matching is done on upper-cased names, so the driver text is compared without regard
            ' to case. SqlClient, SqlLocalDB and SqlExpress all use SqlConnection, while OleDb and
            ' Access share OleDbConnection.
            Select Case sDB_Driver.ToUpper
                Case "SqlClient".ToUpper, "SqlLocalDB".ToUpper, "SqlExpress".ToUpper
                    Dim oCon As New System.Data.SqlClient.SqlConnection
                    oCon.ConnectionString = sConnectionString
                    ' An open failure throws to the catch below, which reports the error instead
                    ' of the success message.
                    oCon.Open()
                    sDisplayVersion = oCon.ServerVersion.ToString
                    bIsOK = True
                    oCon.Close()
                Case "OleDb".ToUpper, "Access".ToUpper
                    Dim oCon As New System.Data.OleDb.OleDbConnection
                    oCon.ConnectionString = sConnectionString
                    oCon.Open()
                    sDisplayVersion = oCon.ServerVersion.ToString
                    bIsOK = True
                    oCon.Close()
                Case "ODBC".ToUpper
                    Dim oCon As New System.Data.Odbc.OdbcConnection
                    oCon.ConnectionString = sConnectionString
                    oCon.Open()
                    sDisplayVersion = oCon.ServerVersion.ToString
                    bIsOK = True
                    oCon.Close()
            End Select

            ' bIsOK stays False when the driver text matches none of the cases, and then nothing
            ' is shown.
            If bIsOK Then MessageBox.Show("数据库连接测试成功！" & vbCrLf & vbCrLf & "数据库版本：" & sDisplayVersion, psTitle, MessageBoxButtons.OK, MessageBoxIcon.Information)
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "数据库连接测试时出错", "", True, True)
        End Try


    End Sub

    Private Sub InitControls()
        Try
            cboDB_Driver.Items.Clear()
            cboDB_Driver.Items.Add("SqlClient")
            cboDB_Driver.Items.Add("SqlLocalDB")
            cboDB_Driver.Items.Add("SqlExpress")
            cboDB_Driver.Items.Add("OleDb")
            cboDB_Driver.Items.Add("ODBC")
            cboDB_Driver.Text = cboDB_Driver.Items.Item(0)

            cboDB_NTAuthentication.Items.Clear()
            cboDB_NTAuthentication.Items.Add("0. SQL Server 身份验证")
            cboDB_NTAuthentication.Items.Add("1. Windows 身份验证")
            cboDB_NTAuthentication.Text = cboDB_NTAuthentication.Items.Item(0)

            cboBak_MappedDrive.Items.Clear()
            cboBak_MappedDrive.Items.Add("")
            ' Character codes 90 down to 65 are "Z" to "A", so the list holds "Z:" through "A:"
            ' after an empty first entry that means no mapped drive.
            For i As Int32 = 90 To 65 Step -1
                cboBak_MappedDrive.Items.Add(Chr(i) & ":")
            Next
            cboBak_MappedDrive.Text = cboBak_MappedDrive.Items.Item(0)
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "初始化控件时出错", "", True, True)
        End Try


    End Sub


    ''' <summary>
    ''' Checks run in screen order and return False at the first failure after showing a warning and
    ''' focusing the field. Any exception also yields False.
    ''' </summary>
    Public Function InputCheck() As Boolean
        Try
            If String.IsNullOrEmpty(txtTaskCode.Text) Then
                MessageBox.Show("【" & Text & "】[任务编号]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtTaskCode.Focus()
                Return False
            End If
            ' A literal 0 is passed as the ByRef result, so VB hands TryParse a temporary and only
            ' the success flag is used. "abc" fails, while "0" passes.
            If Integer.TryParse(txtDB_ServerPort.Text, 0) = False Then
                MessageBox.Show("【" & Text & "】数据库连接设置中的[服务器端口]只能为数值，默认可填数字零", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtDB_ServerPort.Focus()
                Return False
            End If
            ' The user name and password are required only for SQL Server authentication (value
            ' "0"). Windows authentication skips both checks.
            If cboDB_NTAuthentication.Qualanix_GetSeparatorStringValue(Qualanix_csComboBoxSeparator, Qualanix_Position.Left, "", Qualanix_Position.Left, "", False) = "0" Then
                If String.IsNullOrEmpty(txtDB_UID.Text) Then
                    MessageBox.Show("【" & Text & "】数据库连接设置中的[用户名]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtDB_UID.Focus()
                    Return False
                End If
                If String.IsNullOrEmpty(txtDB_PWD.Text) Then
                    MessageBox.Show("【" & Text & "】数据库连接设置中的[密码]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtDB_PWD.Focus()
                    Return False
                End If
            End If
            If String.IsNullOrEmpty(txtDB_DatabaseName.Text) Then
                MessageBox.Show("【" & Text & "】数据库连接设置中的[数据库名称]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtDB_DatabaseName.Focus()
                Return False
            End If
            If Integer.TryParse(txtDB_ConnectionTimeout.Text, 0) = False Then
                MessageBox.Show("【" & Text & "】数据库连接设置中的[连接超时]只能为数值，默认可填数字零", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtDB_ConnectionTimeout.Focus()
                Return False
            End If


            If String.IsNullOrEmpty(txtBak_BackupPath.Text) Then
                MessageBox.Show("【" & Text & "】数据库备份设置中的[备份路径]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                txtBak_BackupPath.Focus()
                Return False
            End If
            ' A chosen drive letter must report as Network or Unknown. Any other drive type, such
            ' as a local fixed disk, counts as already in use.
            If String.IsNullOrEmpty(cboBak_MappedDrive.Text) = False Then
                Select Case poTaskFun.gen.GetDriveType(cboBak_MappedDrive.Text, True)
                    Case System.IO.DriveType.Network, System.IO.DriveType.Unknown
                    Case Else
                        MessageBox.Show("【" & Text & "】数据库备份设置中的[映射盘符]已被占用", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                        cboBak_MappedDrive.Focus()
                        Return False
                End Select
                ' The backup path must start with the drive letter, ignoring case. With drive
                ' "Z:", "z:\bak" gives index 0 and passes, but "D:\bak" or "\\srv\bak" fails.
                If txtBak_BackupPath.Text.ToUpper.IndexOf(cboBak_MappedDrive.Text.ToUpper) <> 0 Then
                    MessageBox.Show("【" & Text & "】数据库备份设置中的[备份路径]与[映射盘符]不相符", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    txtBak_BackupPath.Focus()
                    Return False
                End If
            End If

            Return True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "检测输入项时出错", "", True, True)
            Return False
        End Try


    End Function

    Public Function GetInformation() As TasksFun.Qualanix_S_BackupDatabase
        ' The result is created before the Try, so when an exception is reported the fields filled
        ' up to that point are still returned.
        GetInformation = New TasksFun.Qualanix_S_BackupDatabase
        Try
            With GetInformation
                .sCode = txtTaskCode.Text
                ' Besides building the result, this also stores the task code in the shared
                ' psTaskCode.
                psTaskCode = .sCode
                .sDesc = txtTaskDesc.Text
                .bCompleteShutdown = chkCompleteShutdown.Checked
                .sDB_Driver = cboDB_Driver.Text
                .sDB_NTAuthentication = cboDB_NTAuthentication.Qualanix_GetSeparatorStringValue(Qualanix_csComboBoxSeparator, Qualanix_Position.Left, "", Qualanix_Position.Left, "", False)
                .sDB_ServerName = txtDB_ServerName.Text
                ' Int32.Parse throws on text that InputCheck would reject, so the port and timeout
                ' parse cleanly only after a passing check.
                .iDB_ServerPort = Int32.Parse(txtDB_ServerPort.Text)
                .sDB_UID = txtDB_UID.Text
                .sDB_PWD = txtDB_PWD.Text
                .sDB_DatabaseName = txtDB_DatabaseName.Text
                .iDB_ConnectionTimeout = Int32.Parse(txtDB_ConnectionTimeout.Text)
                .sBak_BackupPath = txtBak_BackupPath.Text
                .sBak_BackupName = txtBak_BackupName.Text
                .sBak_MappedDrive = cboBak_MappedDrive.Text
                .sBak_MappedPath = txtBak_MappedPath.Text
                .sBak_ShareUserID = txtBak_ShareUserID.Text
                .sBak_ShareUserPwd = txtBak_ShareUserPwd.Text
                .bBak_Differential = chkBak_Differential.Checked
                .bBak_Compression = chkBak_Compression.Checked
                .bBak_CheckSum = chkBak_CheckSum.Checked
                .bBak_OverWrite = chkBak_OverWrite.Checked
            End With

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "获取备份数据库配置信息时出错", "", True, True)
        End Try

    End Function
    Public Sub SetInformation(ByVal oStructure As TasksFun.Qualanix_S_BackupDatabase)
        Try

            ' A value whose sCode is Nothing, such as a newly created one, leaves the form's
            ' current contents unchanged.
            If oStructure.sCode Is Nothing Then Exit Sub

            txtTaskCode.Text = oStructure.sCode
            txtTaskDesc.Text = oStructure.sDesc
            chkCompleteShutdown.Checked = oStructure.bCompleteShutdown
            ' Selecting a driver or authentication mode can run the handlers above, which prefill
            ' or clear the server name and user ID. Those fields are assigned after both
            ' selections, so the stored values are the ones that remain.
            cboDB_Driver.Qualanix_Select(oStructure.sDB_Driver, Qualanix_SelectCondition.Left)
            cboDB_NTAuthentication.Qualanix_Select(oStructure.sDB_NTAuthentication, Qualanix_SelectCondition.Left)
            txtDB_ServerName.Text = oStructure.sDB_ServerName
            ' The integer port and timeout become text through VB's implicit conversion, so a
            ' stored 0 shows as "0" and passes InputCheck.
            txtDB_ServerPort.Text = oStructure.iDB_ServerPort
            txtDB_UID.Text = oStructure.sDB_UID
            txtDB_PWD.Text = oStructure.sDB_PWD
            txtDB_DatabaseName.Text = oStructure.sDB_DatabaseName
            txtDB_ConnectionTimeout.Text = oStructure.iDB_ConnectionTimeout
            txtBak_BackupPath.Text = oStructure.sBak_BackupPath
            txtBak_BackupName.Text = oStructure.sBak_BackupName
            ' The drive is set through Text, which can match one of the listed letters.
            cboBak_MappedDrive.Text = oStructure.sBak_MappedDrive
            txtBak_MappedPath.Text = oStructure.sBak_MappedPath
            txtBak_ShareUserID.Text = oStructure.sBak_ShareUserID
            txtBak_ShareUserPwd.Text = oStructure.sBak_ShareUserPwd
            chkBak_Differential.Checked = oStructure.bBak_Differential
            chkBak_Compression.Checked = oStructure.bBak_Compression
            chkBak_CheckSum.Checked = oStructure.bBak_CheckSum
            chkBak_OverWrite.Checked = oStructure.bBak_OverWrite

            txtTaskCode.Focus()
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "设置备份数据库配置信息时出错", "", True, True)
        End Try

    End Sub
End Class
