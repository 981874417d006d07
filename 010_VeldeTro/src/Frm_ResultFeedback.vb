' Collects and validates the settings that decide which task results trigger a notification and
' how it is sent by e-mail or by SMS through a web service. Four result-condition boxes gate the
' two channel boxes, which in turn gate their detail group boxes, so each step of the check-box
' chain is enabled only by the one before it. Conditions are kept as a bit mask of 1, 2, 4 and 8
' in the exchanged structure. The task code, dialog title and error reporter come from psTaskCode,
' psTitle and poEx, which are declared outside this class. Errors are shown through poEx.Show, and
' callers get a fallback value instead of an exception.
Imports BrameTro.ComboBoxEx.Qualanix_SelectCondition

''' <summary>
''' Settings page for one task's result notifications. GetInformation and SetInformation move its
''' state to and from a Qualanix_S_TaskResultFeedback, and InputCheck should pass before
''' GetInformation is used.
''' </summary>
Friend Class Frm_ResultFeedback

    Private Sub Frm_ResultFeedback_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        InitControls()
    End Sub

    ''' <summary>
    ''' This also runs when Condition_Changed or SetInformation sets Checked in code, so gbEmail
    ''' follows every change to the box and not only clicks.
    ''' </summary>
    Private Sub chkMsgToEmail_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMsgToEmail.CheckedChanged
        If chkMsgToEmail.Checked Then
            gbEmail.Enabled = True
        Else
            gbEmail.Enabled = False
        End If
    End Sub

    Private Sub chkMsgToCell_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkMsgToCell.CheckedChanged
        If chkMsgToCell.Checked Then
            gbMessage.Enabled = True
        Else
            gbMessage.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' The four condition handlers all call Condition_Changed, so the channel boxes are recomputed
    ''' from every condition box at once, whichever one changed.
    ''' </summary>
    Private Sub chkAbnormal_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkAbnormal.CheckedChanged
        Condition_Changed()
    End Sub

    Private Sub chkFailed_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkFailed.CheckedChanged
        Condition_Changed()
    End Sub

    Private Sub chkSuccessful_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkSuccessful.CheckedChanged
        Condition_Changed()
    End Sub

    Private Sub chkStoped_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chkStoped.CheckedChanged
        Condition_Changed()
    End Sub

    ''' <summary>
    ''' Load calls this, so calling SetInformation before the form has loaded would have its combo
    ''' choices and enabled states reset here afterwards.
    ''' </summary>
    Private Sub InitControls()
        Try
            With cboEnableSSL
                ' Clearing first keeps a repeated call from adding the items twice, and item 0
                ' becomes the default selection.
                .Items.Clear()
                .Items.Add("1. 启用")
                .Items.Add("0. 禁用")
                .Text = .Items(0)
            End With
            With cboMsgMethod
                .Items.Clear()
                .Items.Add("get")
                .Items.Add("post")
                .Text = .Items(0)
            End With
            ' Everything starts disabled, and only Condition_Changed turns the channel boxes back
            ' on.
            gbEmail.Enabled = False
            gbMessage.Enabled = False
            chkMsgToEmail.Enabled = False
            chkMsgToCell.Enabled = False
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "初始化控件时出错", "", True, True)
        End Try
    End Sub

    Private Sub Condition_Changed()
        If chkAbnormal.Checked Or chkFailed.Checked Or chkSuccessful.Checked Or chkStoped.Checked Then
            chkMsgToEmail.Enabled = True
            chkMsgToCell.Enabled = True
        Else
            ' Each box is unchecked before it is disabled, so its CheckedChanged handler runs and
            ' disables its group box too; with no condition checked, no channel can stay selected.
            chkMsgToEmail.Checked = False
            chkMsgToEmail.Enabled = False
            chkMsgToCell.Checked = False
            chkMsgToCell.Enabled = False
        End If
    End Sub

    Public Function InputCheck() As Boolean
        Try
            ' Condition_Changed always enables or disables both boxes together, so this test holds
            ' only when at least one condition is checked; with no condition, the method can
            ' return True with no channel chosen.
            If chkMsgToEmail.Enabled And chkMsgToCell.Enabled Then
                If Not chkMsgToEmail.Checked And Not chkMsgToCell.Checked Then
                    MessageBox.Show("【" & Me.Text & "】" & "[邮件通知]" & "或" & "[手机短信通知]" & "，请至少选择一项", _
                                    psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtSmtpHost.Focus()
                    Return False
                End If
            End If
            If chkMsgToEmail.Checked Then
                If String.IsNullOrEmpty(txtSmtpHost.Text) Then
                    MessageBox.Show("【" & Me.Text & "】" & "[SMTP服务器地址]不能为空", _
                                    psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtSmtpHost.Focus()
                    Return False
                End If
                ' IsNumeric accepts any numeric text, so "25" passes, and the value stored later
                ' comes from Integer.TryParse in GetInformation.
                If Not IsNumeric(txtSmtpPort.Text) Then
                    MessageBox.Show("【" & Me.Text & "】" & "[SMTP服务器端口]不能为空", _
                                    psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtSmtpPort.Focus()
                    Return False
                End If
                If String.IsNullOrEmpty(txtSmtpAccount.Text) Then
                    MessageBox.Show("【" & Me.Text & "】" & "[发件人帐号]不能为空", _
                                    psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtSmtpAccount.Focus()
                    Return False
                End If
                If String.IsNullOrEmpty(txtSmtpPassword.Text) Then
                    MessageBox.Show(Me.Text & "[发件人密码]不能为空", _
                                    psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtSmtpPassword.Focus()
                    Return False
                End If
                If String.IsNullOrEmpty(txtToAddress.Text) Then
                    MessageBox.Show("【" & Me.Text & "】" & "[收件人地址]不能为空", _
                                    psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtToAddress.Focus()
                    Return False
                End If
            End If
            ' The SMS checks cover only the URL and the phone number; UID, password and extra
            ' parameters may stay empty.
            If chkMsgToCell.Checked Then
                If String.IsNullOrEmpty(txtMsgSvrUrl.Text) Then
                    MessageBox.Show("【" & Me.Text & "】" & "[短信服务器地址]不能为空", _
                                    psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtMsgSvrUrl.Focus()
                    Return False
                End If
                If String.IsNullOrEmpty(txtMsgRecCell.Text) Then
                    MessageBox.Show("【" & Me.Text & "】" & "[接收手机号码]不能为空", _
                                    psTitle, MessageBoxButtons.OK, MessageBoxIcon.Exclamation)
                    txtMsgRecCell.Focus()
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "检测输入项时出错", "", True, True)
            Return False
        End Try
    End Function

    Public Function GetInformation() As CyteLix.TasksFun.Qualanix_S_TaskResultFeedback
        Dim oStructure As New CyteLix.TasksFun.Qualanix_S_TaskResultFeedback
        Try
            ' Each checked condition adds its own bit, e.g. Abnormal plus Successful gives 1 + 4 =
            ' 5; SetInformation reads the same bits back with And.
            Dim iCondition As Integer = 0
            If chkAbnormal.Checked Then
                iCondition += 1
            End If
            If chkFailed.Checked Then
                iCondition += 2
            End If
            If chkSuccessful.Checked Then
                iCondition += 4
            End If
            If chkStoped.Checked Then
                iCondition += 8
            End If
            ' The code comes from the shared psTaskCode and not from any control on this page.
            oStructure.sCode = psTaskCode
            oStructure.iCondition = iCondition
            ' Both channel flags and all detail fields are stored even when a channel is
            ' unchecked, so its details survive a save and reload.
            oStructure.bSendEmail = chkMsgToEmail.Checked
            oStructure.bSendMessage = chkMsgToCell.Checked
            oStructure.sSmtpHost = txtSmtpHost.Text
            ' InputCheck tests the port only when e-mail is checked; a port that is not a whole
            ' number is kept as 0, so the fields after it are still gathered.
            Integer.TryParse(txtSmtpPort.Text, oStructure.iSmtpPort)
            oStructure.sSmtpAccount = txtSmtpAccount.Text
            oStructure.sSmtpPasswrod = txtSmtpPassword.Text
            oStructure.sToAddress = txtToAddress.Text
            ' Stores the part of the item text before ". ", so "1. 启用" gives "1". SetInformation
            ' matches it back with Qualanix_SelectCondition.Left, so the "1"/"0" prefixes in InitControls
            ' must stay.
            oStructure.sEnableSSL = cboEnableSSL.Qualanix_GetSeparatorStringValue(BrameTro.ComboBoxEx.Qualanix_csComboBoxSeparator, BrameTro.ComboBoxEx.Qualanix_Position.Left, "", BrameTro.ComboBoxEx.Qualanix_Position.Front, "", False)
            oStructure.sMsgSvrUrl = txtMsgSvrUrl.Text
            ' The item text itself is stored, and SetInformation selects it back with Qualanix_SelectCondition.Equal.
            oStructure.sMsgMethod = cboMsgMethod.Text
            oStructure.sMsgSvrUID = txtUID.Text
            oStructure.sMsgSvrPWD = txtPWD.Text
            oStructure.sMsgRecCell = txtMsgRecCell.Text
            oStructure.sMsgOtherPara = txtOtherPara.Text
            Return oStructure
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "获取执行结果反馈配置信息时出错", "", True, True)
            ' On an error the structure is returned as far as it was filled, and the fields not
            ' yet reached keep their default values.
            Return oStructure
        End Try
    End Function

    Public Sub SetInformation(ByVal oStructure As CyteLix.TasksFun.Qualanix_S_TaskResultFeedback)
        Try
            ' A structure whose sCode is Nothing counts as empty, and the controls keep their
            ' InitControls defaults.
            If oStructure.sCode Is Nothing Then
                Exit Sub
            End If
            ' The condition boxes are set before the channel boxes; each one that becomes checked
            ' runs Condition_Changed, which enables chkMsgToEmail and chkMsgToCell before they are
            ' set on the next lines.
            If CBool(oStructure.iCondition And 1) Then
                chkAbnormal.Checked = True
            End If
            ' For iCondition = 5, 5 And 2 is 0, so CBool gives False and chkFailed is left as it
            ' is.
            If CBool(oStructure.iCondition And 2) Then
                chkFailed.Checked = True
            End If
            If CBool(oStructure.iCondition And 4) Then
                chkSuccessful.Checked = True
            End If
            If CBool(oStructure.iCondition And 8) Then
                chkStoped.Checked = True
            End If
            ' Setting Checked runs the matching CheckedChanged handler, which enables or disables
            ' gbEmail or gbMessage to match.
            chkMsgToEmail.Checked = oStructure.bSendEmail
            chkMsgToCell.Checked = oStructure.bSendMessage
            txtSmtpHost.Text = oStructure.sSmtpHost
            ' The integer is converted to text, so a port stored as 0 shows "0" and still passes
            ' the IsNumeric test in InputCheck.
            txtSmtpPort.Text = oStructure.iSmtpPort
            txtSmtpAccount.Text = oStructure.sSmtpAccount
            txtSmtpPassword.Text = oStructure.sSmtpPasswrod
            txtToAddress.Text = oStructure.sToAddress
            cboEnableSSL.Qualanix_Select(oStructure.sEnableSSL, BrameTro.ComboBoxEx.Qualanix_SelectCondition.Left)
            txtMsgSvrUrl.Text = oStructure.sMsgSvrUrl
            cboMsgMethod.Qualanix_Select(oStructure.sMsgMethod, BrameTro.ComboBoxEx.Qualanix_SelectCondition.Equal)
            txtUID.Text = oStructure.sMsgSvrUID
            txtPWD.Text = oStructure.sMsgSvrPWD
            txtMsgRecCell.Text = oStructure.sMsgRecCell
            txtOtherPara.Text = oStructure.sMsgOtherPara
        Catch ex As Exception
            poEx.Show(ex, Reflection.MethodBase.GetCurrentMethod.Name, "设置执行结果反馈配置信息时出错", "", True, True)
        End Try
    End Sub

End Class
