''' <summary>
''' The connection settings form that ShowConfigForm opens when the connection fails: driver (from
''' psDB_DriverList, fixed when pbDB_LockDriver), server, port, database, user, password, timeout and
''' Windows authentication, read from and written to Mod_DB's fields; OK saves them through SaveConfigA.
''' </summary>
Friend Class Frm_MsSQL
    Inherits System.Windows.Forms.Form

    Friend WithEvents cboDriver As New ComboBox With {.DropDownStyle = ComboBoxStyle.DropDownList}
    Friend WithEvents txtServerName As New TextBox
    Friend WithEvents txtServerPort As New TextBox
    Friend WithEvents txtDatabaseName As New TextBox
    Friend WithEvents txtUID As New TextBox
    Friend WithEvents txtPWD As New TextBox With {.UseSystemPasswordChar = True}
    Friend WithEvents txtConnectionTimeout As New TextBox
    Friend WithEvents chkNTAuthentication As New CheckBox With {.Text = "使用Windows身份验证", .AutoSize = True}
    Friend WithEvents btnOK As New Button With {.Text = "确定"}
    Friend WithEvents btnClose As New Button With {.Text = "取消", .DialogResult = DialogResult.Cancel}

    Public Sub New()
        ' Each row pairs asLabels(i) with aoControls(i), so both arrays must keep the same length
        ' and order. The two empty labels leave the check box and the OK button without label
        ' text.
        Dim tlp As New TableLayoutPanel With {.Dock = DockStyle.Fill, .ColumnCount = 2, .Padding = New Padding(8)}
        Dim asLabels() As String = {"数据库驱动:", "服务器:", "端口:", "数据库:", "用户名:", "密码:", "连接超时(秒):", "", ""}
        Dim aoControls() As Control = {cboDriver, txtServerName, txtServerPort, txtDatabaseName, txtUID, txtPWD, txtConnectionTimeout, chkNTAuthentication, btnOK}
        For i As Integer = 0 To aoControls.Length - 1
            tlp.Controls.Add(New Label With {.Text = asLabels(i), .AutoSize = True, .Anchor = AnchorStyles.Left}, 0, i)
            ' Only text boxes and the combo box are widened to 220; the check box and the button
            ' keep their own size.
            If TypeOf aoControls(i) Is TextBox Or TypeOf aoControls(i) Is ComboBox Then aoControls(i).Width = 220
            tlp.Controls.Add(aoControls(i), 1, i)
        Next
        ' btnClose is asked for column 0 of the last row, beside btnOK in column 1.
        tlp.Controls.Add(btnClose, 0, aoControls.Length - 1)
        Me.Controls.Add(tlp)
        Me.Text = "数据库连接设置"
        Me.ClientSize = New Size(360, 300)
        Me.FormBorderStyle = FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.StartPosition = FormStartPosition.CenterScreen
        Me.AcceptButton = btnOK
        Me.CancelButton = btnClose
    End Sub

    Private Sub Frm_MsSQL_Load(ByVal sender As Object, ByVal e As EventArgs) Handles Me.Load
        Try
            ' Blank entries of the ";"-separated list are skipped, and each name is trimmed.
            For Each sDriver As String In psDB_DriverList.Split(";"c)
                If sDriver.Trim <> "" Then cboDriver.Items.Add(sDriver.Trim)
            Next
            ' With DropDownList style, setting Text only selects an existing item. A saved driver
            ' missing from the list is therefore added first; an empty one is not added.
            If Not cboDriver.Items.Contains(psDB_Driver) And psDB_Driver <> "" Then cboDriver.Items.Add(psDB_Driver)
            cboDriver.Text = psDB_Driver
            ' When pbDB_LockDriver is set, the driver shows but cannot be changed.
            cboDriver.Enabled = Not pbDB_LockDriver
            txtServerName.Text = psDB_ServerName
            txtServerPort.Text = psDB_ServerPort
            txtDatabaseName.Text = psDB_DatabaseName
            txtUID.Text = psDB_UID
            txtPWD.Text = psDB_PWD
            txtConnectionTimeout.Text = psDB_ConnectionTimeout
            chkNTAuthentication.Checked = pbDB_NTAuthentication
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "初始化窗体内控件时出错.", "", True, True)
        End Try
    End Sub

    Private Sub btnOK_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnOK.Click
        Try
            psDB_Driver = cboDriver.Text
            psDB_ServerName = txtServerName.Text.Trim
            ' Port and timeout fall back to "0" when not numeric: " 1433 " is kept as "1433", and
            ' "abc" becomes "0".
            psDB_ServerPort = If(IsNumeric(txtServerPort.Text.Trim), txtServerPort.Text.Trim, "0")
            psDB_DatabaseName = txtDatabaseName.Text.Trim
            psDB_UID = txtUID.Text.Trim
            ' Only the password is not trimmed, so leading or trailing spaces in it are kept.
            psDB_PWD = txtPWD.Text
            psDB_ConnectionTimeout = If(IsNumeric(txtConnectionTimeout.Text.Trim), txtConnectionTimeout.Text.Trim, "0")
            pbDB_NTAuthentication = chkNTAuthentication.Checked
            ' The text field mirrors the check box as "1" or "0".
            psDB_NTAuthentication = If(pbDB_NTAuthentication, "1", "0")
            ' The Mod_DB fields have already changed when SaveConfigA runs. If it throws, the
            ' Catch reports it and the form stays open with those values in memory.
            SaveConfigA(True)
            Me.Close()
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod.Name, "保存数据库连接设置时出错.", "", True, True)
        End Try
    End Sub

End Class
