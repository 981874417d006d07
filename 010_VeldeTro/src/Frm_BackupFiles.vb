' Edits one file-backup task: the form shows a TasksFun.Qualanix_S_BackupFiles structure in its
' controls and builds a new one from them. SetInformation fills the controls, InputCheck validates
' them and stops at the first bad field, and GetInformation reads them back into a fresh
' structure. The checkbox and radio handlers enable each optional filter's input only while its
' switch is on, and clear or disable it when the switch goes off, so an unused filter is read back
' as an empty string. InitControls runs from the Load event and fills the combo lists that
' SetInformation selects from and GetInformation parses.
Imports CyteLix

Friend Class Frm_BackupFiles

#Region "窗体事件"
    ''' <summary>
    ''' Load only fills the lists and sets the starting state of the inputs; focus is set in Shown,
    ''' because a control cannot take focus before the form is visible.
    ''' </summary>
    Private Sub Frm_BackupFiles_Load(ByVal sender As System.Object, _
                                     ByVal e As System.EventArgs) _
                                     Handles MyBase.Load
        '初始化控件
        InitControls()

    End Sub

    ''' <summary>
    ''' Runs after Load, once the form is on screen, so Focus can move to the task code box;
    ''' SetInformation also ends by focusing it.
    ''' </summary>
    Private Sub Frm_BackupFiles_Shown(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Shown
        '设置焦点
        Me.txtTaskCode.Focus()
    End Sub
#End Region

#Region "控件事件"
#Region "备份数据类型改变"
    ''' <summary>
    ''' Both data-type radios call the same routine, which reads the current Checked state, so when
    ''' one radio's change also fires the other's handler, the repeated call gives the same result.
    ''' </summary>
    Private Sub rbtnDataTypeFolder_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnDataTypeFolder.CheckedChanged
        '备份数据类型改变
        DataType_Changed()
    End Sub

    Private Sub rbtnDataTypeFile_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnDataTypeFile.CheckedChanged
        '备份数据类型改变
        DataType_Changed()
    End Sub
#End Region

#Region "备份源改变"
    ''' <summary>
    ''' Both source radios route to one routine that reads the state, so the order in which the two
    ''' events fire does not matter.
    ''' </summary>
    Private Sub rbtnSrcLocal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSrcLocal.CheckedChanged
        SrcType_Changed()
    End Sub

    Private Sub rbtnSrcShare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnSrcShare.CheckedChanged
        SrcType_Changed()
    End Sub
#End Region

#Region "备份目的改变"
    Private Sub rbtnDstLocal_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnDstLocal.CheckedChanged
        DstType_Changed()
    End Sub

    Private Sub rbtnDstShare_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnDstShare.CheckedChanged
        DstType_Changed()
    End Sub
#End Region

#Region "文件后缀名"
    ''' <summary>
    ''' Checking the radio enables and focuses the extension combo; unchecking empties and disables
    ''' it, which is how DataType_Changed and the LostFocus handler below reset this filter to "".
    ''' </summary>
    Private Sub rbtnNotBackupExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnNotBackupExt.CheckedChanged
        If Me.rbtnNotBackupExt.Checked = True Then
            Me.cboNotBackupExt.Enabled = True
            Me.cboNotBackupExt.Focus()
        Else
            Me.cboNotBackupExt.Text = ""
            Me.cboNotBackupExt.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Leaving the combo empty unchecks the radio, which fires rbtnNotBackupExt_CheckedChanged and
    ''' disables the combo again, so the radio does not stay checked with nothing in the combo once
    ''' focus has left it.
    ''' </summary>
    Private Sub cboNotBackupExt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboNotBackupExt.LostFocus
        '焦点离开
        If Me.cboNotBackupExt.Text = "" Then
            Me.rbtnNotBackupExt.Checked = False
        End If
    End Sub

    ''' <summary>
    ''' Same enable/clear pattern as the exclusion filter above, applied to the list of the only
    ''' extensions to back up.
    ''' </summary>
    Private Sub rbtnOnlyBackupExt_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rbtnOnlyBackupExt.CheckedChanged
        If Me.rbtnOnlyBackupExt.Checked = True Then
            Me.cboOnlyBackupExt.Enabled = True
            Me.cboOnlyBackupExt.Focus()
        Else
            Me.cboOnlyBackupExt.Text = ""
            Me.cboOnlyBackupExt.Enabled = False
        End If
    End Sub

    Private Sub cboOnlyBackupExt_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOnlyBackupExt.LostFocus
        '焦点离开
        If Me.cboOnlyBackupExt.Text = "" Then
            Me.rbtnOnlyBackupExt.Checked = False
        End If
    End Sub
#End Region

#Region "文件大小"
    ''' <summary>
    ''' Checking enables and focuses the size box, so the LostFocus check below runs when the user
    ''' moves on; unchecking clears the text, so GetInformation stores "" for this limit.
    ''' </summary>
    Private Sub chkSizeLT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSizeLT.CheckedChanged
        '小于
        If Me.chkSizeLT.Checked = True Then
            Me.txtSizeLT.Enabled = True
            Me.txtSizeLT.Focus()
        Else
            Me.txtSizeLT.Text = ""
            Me.txtSizeLT.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Any text IsNumeric rejects, including an empty box, clears the field and unchecks the box:
    ''' "500" is kept, while "500KB" or "" sets chkSizeLT to False, whose handler disables the box
    ''' again.
    ''' </summary>
    Private Sub txtSizeLT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSizeLT.LostFocus
        '焦点离开
        If IsNumeric(Me.txtSizeLT.Text) = False Then
            Me.txtSizeLT.Text = ""
            Me.chkSizeLT.Checked = False
        End If
    End Sub

    Private Sub chkSizeGT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSizeGT.CheckedChanged
        '大于
        If Me.chkSizeGT.Checked = True Then
            Me.txtSizeGT.Enabled = True
            Me.txtSizeGT.Focus()
        Else
            Me.txtSizeGT.Text = ""
            Me.txtSizeGT.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Same rule for the "greater than" value: non-numeric or empty text switches this filter off.
    ''' </summary>
    Private Sub txtSizeGT_LostFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtSizeGT.LostFocus
        '焦点离开
        If IsNumeric(Me.txtSizeGT.Text) = False Then
            Me.txtSizeGT.Text = ""
            Me.chkSizeGT.Checked = False
        End If
    End Sub
#End Region

#Region "文件最后修改时间"
    ''' <summary>
    ''' The date pickers keep their values while disabled, unlike the size boxes; GetInformation
    ''' stores "" for an unchecked date, so a stale picker value is not saved.
    ''' </summary>
    Private Sub chkLMTimeLT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLMTimeLT.CheckedChanged
        '小于
        If Me.chkLMTimeLT.Checked = True Then
            Me.dtpLMTimeLT.Enabled = True
        Else
            Me.dtpLMTimeLT.Enabled = False
        End If
    End Sub
    Private Sub chkLMTimeGT_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLMTimeGT.CheckedChanged
        '大于
        If Me.chkLMTimeGT.Checked = True Then
            Me.dtpLMTimeGT.Enabled = True
        Else
            Me.dtpLMTimeGT.Enabled = False
        End If
    End Sub
#End Region
#End Region

#Region "子过程"
    ''' <summary>
    ''' Fills the combo lists and disables the switch-controlled filter inputs; any exception is
    ''' passed to poEx.Show with the method name and is not rethrown.
    ''' </summary>
    Private Sub InitControls()
        '***************************************************************
        '==功能描述:初始化控件
        '==参数说明:
        '==返回值  :
        '==创建时间:2011年02月20日
        '***************************************************************
        Try
            '备份类型
            Me.cboBackupType.Items.Clear()
            ' Each item begins with the numeric value of its backup-type enum member:
            ' GetInformation parses the left part of the selected text back to an Integer, and
            ' SetInformation selects the item whose text starts with CStr of the stored value, so
            ' the number must stay at the start of the text.
            Me.cboBackupType.Items.Add(CStr(TasksFun.Qualanix_E_BackupFilesType.Full) & ". 完全备份")
            Me.cboBackupType.Items.Add(CStr(TasksFun.Qualanix_E_BackupFilesType.Defferential_MD5) & ". 差异备份 - 比较MD5值")
            Me.cboBackupType.Items.Add(CStr(TasksFun.Qualanix_E_BackupFilesType.Defferential_Modify) & ". 差异备份 - 比较文件修改时间")
            Me.cboBackupType.Items.Add(CStr(TasksFun.Qualanix_E_BackupFilesType.Defferential_AddNew) & ". 差异备份 - 只备份新增文件")
            ' A new task defaults to the first item, the full backup.
            Me.cboBackupType.Text = Me.cboBackupType.Items(0)
            '映射盘符
            Me.cboSrcMappedDrive.Items.Clear()
            ' The leading empty entry lets a drive combo be set to no drive.
            Me.cboSrcMappedDrive.Items.Add("")
            Me.cboDstMappedDrive.Items.Clear()
            Me.cboDstMappedDrive.Items.Add("")
            ' Counts from character code 90 down to 65, adding "Z:" first and "A:" last, so each
            ' drive combo ends up with 27 entries: the empty one plus 26 letters.
            For i As Integer = 90 To 65 Step -1
                Me.cboSrcMappedDrive.Items.Add(Chr(i) & ":")
                Me.cboDstMappedDrive.Items.Add(Chr(i) & ":")
            Next i
            '文件（夹）名中是否包含、文件（夹）不备份
            Me.cboNotBackupFolderNameContainChars.Items.Clear()
            Me.cboNotBackupFolderNameContainChars.Items.Add("")
            Me.cboNotBackupFolderNameContainChars.Items.Add("$|~$")
            Me.cboNotBackupFileNameContainChars.Items.Clear()
            Me.cboNotBackupFileNameContainChars.Items.Add("")
            Me.cboNotBackupFileNameContainChars.Items.Add("$|~$")
            '文件后缀名
            Me.cboNotBackupExt.Items.Clear()
            ' These pipe-delimited lists are presets only; GetInformation saves the combo's Text
            ' and not an index, so any text placed in the combo is what gets stored.
            Me.cboNotBackupExt.Items.Add("|.bak|.tmp|._mp|.log|.gid|.chk|.old|.$$$|.@@@|.gts|.syd|")
            Me.cboNotBackupExt.Enabled = False
            Me.cboOnlyBackupExt.Items.Clear()
            Me.cboOnlyBackupExt.Items.Add("|.doc|.docx|.dot|.dotx|.xls|.xlsx|.xlt|.xltx|.csv|.ppt|.pptx|.pps|.ppsm|.txt|.rtf|.pdf|.xps|.wps|.mdf|")
            '办公软件
            Me.cboOnlyBackupExt.Items.Add("|.doc|.docm |.docx |.dot|.dotm|.dotx|.odt|wtf|.wps|.rtf|.txt|")
            Me.cboOnlyBackupExt.Items.Add("|.xls|.xlsb|.xlsm|.xlsx|.xlt|.xltm|.xltx|.xla|.xlam|.csv|.prn|.dif|.slk|.ods|")
            Me.cboOnlyBackupExt.Items.Add("|.ppt|.pptm|.pptx|.pot|.potm|.potx|.ppa|.ppam|.pps|.ppsm|.ppsx|.odp|.thmx|")
            Me.cboOnlyBackupExt.Items.Add("|.txt|.xml|.htm|.html|.mht|.mhtml|.xps|.pdf|.pdp|")
            '图像处理
            Me.cboOnlyBackupExt.Items.Add("|.bmp|.dib|.jpg|.jpeg|.jpe|.jpf|.jpx|.jp2|.j2c|.j2k|.jpc|.gif|.png|.tif|.tiff|.emf|.wmf|.swf|.wbmp|.ai|.psd|.psb|.eps|.iff|.tdi|.pcx|.pxr|.pbm|.pgm|.ppm|.pnm|.pfm|.pam|")
            '压缩软件
            Me.cboOnlyBackupExt.Items.Add("|.rar|.zip|.7-zip|.ace|.arj|.bz2|.cab|.gzip|.iso|.isz|.jar|.lzh|.tar|.uue|.7z|.xz|.z|")
            '专业开发
            Me.cboOnlyBackupExt.Items.Add("|.exe|.zip|.rar|.msi|.bat|.com|.dll|")
            Me.cboOnlyBackupExt.Enabled = False
            '文件大小
            Me.txtSizeLT.Enabled = False
            Me.txtSizeGT.Enabled = False
            '文件最后修改时间
            Me.dtpLMTimeLT.Value = Now
            Me.dtpLMTimeLT.Enabled = False
            Me.dtpLMTimeGT.Value = Now
            Me.dtpLMTimeGT.Enabled = False
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "初始化控件时出错", "", True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Switching to File mode turns off every extension, size and date filter and empties both
    ''' document lists; each unchecked control's handler then clears or disables its input. Folder
    ''' mode only retypes the path boxes and leaves the filters as they were.
    ''' </summary>
    Private Sub DataType_Changed()
        '***************************************************************
        '==功能描述:数据类型改变时,处理控件
        '==参数说明:
        '==返回值  :
        '==创建时间:2011年02月20日
        '***************************************************************
        Try
            ' Folder mode validates the paths as folder paths, and File mode as file paths.
            If Me.rbtnDataTypeFolder.Checked = True Then
                Me.txtSrcPath.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.O_Folder
                Me.txtDstPath.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.O_Folder
            Else
                Me.txtSrcPath.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.O_File
                Me.txtDstPath.Qualanix_DataType = SytaTo.TextBoxEx.Qualanix_TextType.O_File
                '文件后缀名
                Me.rbtnNotBackupExt.Checked = False
                Me.rbtnOnlyBackupExt.Checked = False
                '文件大小
                Me.chkSizeLT.Checked = False
                Me.chkSizeGT.Checked = False
                '文件最后修改时间
                Me.chkLMTimeLT.Checked = False
                Me.chkLMTimeGT.Checked = False
                '列表中的内容
                Me.listOnlyBackupDoc.Items.Clear()
                Me.listNotBackupDoc.Items.Clear()
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "备份数据类型变更时出错", "", True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Enabling the panel lets the share settings be edited; InputCheck requires the drive and the
    ''' network path only when rbtnSrcShare is checked.
    ''' </summary>
    Private Sub SrcType_Changed()
        '***************************************************************
        '==功能描述:备份源类型变化时,处理控件
        '==参数说明:
        '==返回值  :
        '==创建时间:2011年02月20日
        '***************************************************************
        If Me.rbtnSrcLocal.Checked = True Then
            ' Disabling the panel keeps the share values. GetInformation still saves them even
            ' when the media is Local.
            Me.tlpSrcShare.Enabled = False
        Else
            Me.tlpSrcShare.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Mirrors SrcType_Changed for the destination share panel; GetInformation also reads the
    ''' destination share values whatever the destination media is.
    ''' </summary>
    Private Sub DstType_Changed()
        '***************************************************************
        '==功能描述:备份目的类型变化时,处理控件
        '==参数说明:
        '==返回值  :
        '==创建时间:2011年02月20日
        '***************************************************************
        If Me.rbtnDstLocal.Checked = True Then
            Me.tlpDstShare.Enabled = False
        Else
            Me.tlpDstShare.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Checks the fields in a fixed order and returns False at the first failure, after showing a
    ''' warning and focusing the offending control, so only one problem is reported per call. An
    ''' exception is reported through poEx.Show and also yields False.
    ''' </summary>
    Public Function InputCheck() As Boolean
        '***************************************************************
        '==功能描述:输入合法性效验
        '==参数说明:
        '==返回值  :
        '==创建时间:2011年02月20日
        '***************************************************************
        Try
            '任务编号
            If String.IsNullOrEmpty(Me.txtTaskCode.Text) Then
                ' String.IsNullOrEmpty does not trim, so a code made only of spaces passes this
                ' check.
                MessageBox.Show("【" & Me.Text & "】[任务编号]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.txtTaskCode.Focus()
                Return False
            End If
            '备份源设置
            '***************************************************************
            If String.IsNullOrEmpty(Me.txtSrcPath.Text) Then
                MessageBox.Show("【" & Me.Text & "】备份源设置中的[数据源]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.txtSrcPath.Focus()
                Return False
            End If
            ' The mapped-drive checks run only in Share mode; in Local mode a stored drive and
            ' network path are not validated.
            If Me.rbtnSrcShare.Checked Then
                If String.IsNullOrEmpty(Me.cboSrcMappedDrive.Text) Then
                    MessageBox.Show("【" & Me.Text & "】备份源设置中的[映射盘符]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.cboSrcMappedDrive.Focus()
                    Return False
                End If
                If String.IsNullOrEmpty(Me.txtSrcMappedPath.Text) Then
                    MessageBox.Show("【" & Me.Text & "】备份源设置中的[映射网络路径]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.txtSrcMappedPath.Focus()
                    Return False
                End If
                ' The letter is accepted only when the reported type is Network or Unknown; a
                ' letter reporting Fixed or CDRom, for example, is rejected as already taken.
                Dim iSrcDriveType As IO.DriveType = poTaskFun.gen.GetDriveType(Me.cboSrcMappedDrive.Text, True)
                If iSrcDriveType <> IO.DriveType.Network And iSrcDriveType <> IO.DriveType.Unknown Then
                    MessageBox.Show("【" & Me.Text & "】备份源设置中的[映射盘符]已被占用", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.cboSrcMappedDrive.Focus()
                    Return False
                End If
                ' The source path must begin with the drive letter, compared case-insensitively:
                ' with drive "Z:", "z:\Data" becomes "Z:\DATA", whose IndexOf("Z:") is 0 and
                ' passes, while "D:\Data" gives -1 and fails.
                If Me.txtSrcPath.Text.ToUpper.IndexOf(Me.cboSrcMappedDrive.Text.ToUpper) <> 0 Then
                    MessageBox.Show("【" & Me.Text & "】备份源设置中的[数据源]与[映射盘符]不相符", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.txtSrcPath.Focus()
                    Return False
                End If
            End If
            '备份目的设置
            '***************************************************************
            If String.IsNullOrEmpty(Me.txtDstPath.Text) Then
                MessageBox.Show("【" & Me.Text & "】备份目的设置中的[数据源]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Me.txtDstPath.Focus()
                Return False
            End If
            ' The destination checks repeat the source rules: drive and network path are required,
            ' the drive type must be Network or Unknown, and the path must start with the drive.
            If Me.rbtnDstShare.Checked Then
                If String.IsNullOrEmpty(Me.cboDstMappedDrive.Text) Then
                    MessageBox.Show("【" & Me.Text & "】备份目的设置中的[映射盘符]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.cboDstMappedDrive.Focus()
                    Return False
                End If
                If String.IsNullOrEmpty(Me.txtDstMappedPath.Text) Then
                    MessageBox.Show("【" & Me.Text & "】备份目的设置中的[映射网络路径]不能为空", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.txtDstMappedPath.Focus()
                    Return False
                End If
                Dim iDstDriveType As IO.DriveType = poTaskFun.gen.GetDriveType(Me.cboDstMappedDrive.Text, True)
                If iDstDriveType <> IO.DriveType.Network And iDstDriveType <> IO.DriveType.Unknown Then
                    MessageBox.Show("【" & Me.Text & "】备份目的设置中的[映射盘符]已被占用", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.cboDstMappedDrive.Focus()
                    Return False
                End If
                If Me.txtDstPath.Text.ToUpper.IndexOf(Me.cboDstMappedDrive.Text.ToUpper) <> 0 Then
                    MessageBox.Show("【" & Me.Text & "】备份目的设置中的[数据源]与[映射盘符]不相符", psTitle, MessageBoxButtons.OK, MessageBoxIcon.Warning)
                    Me.txtDstPath.Focus()
                    Return False
                End If
            End If
            Return True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "检测输入项时出错", "", True, True)
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Builds a new structure from the current control state and does no validation itself;
    ''' InputCheck is a separate call.
    ''' </summary>
    Public Function GetInformation() As TasksFun.Qualanix_S_BackupFiles
        '***************************************************************
        '==功能描述:获取控件中的配置信息
        '==参数说明:
        '==返回值  :
        '==创建时间:2011年02月20日
        '***************************************************************
        Dim oTask As New TasksFun.Qualanix_S_BackupFiles
        Try
            oTask.sCode = Me.txtTaskCode.Text
            ' Besides filling oTask, this copies the task code into psTaskCode, so every call
            ' changes that shared value.
            psTaskCode = oTask.sCode
            oTask.sDesc = Me.txtTaskDesc.Text
            oTask.bCompleteShutdown = Me.chkCompleteShutdown.Checked
            ' Takes the text left of the combo separator and parses it as an Integer; if the text
            ' does not start with a number, Integer.Parse throws and the catch returns oTask with
            ' only the fields set so far.
            oTask.iBackupType = Integer.Parse(Me.cboBackupType.Qualanix_GetSeparatorStringValue(BrameTro.ComboBoxEx.Qualanix_csComboBoxSeparator, BrameTro.ComboBoxEx.Qualanix_Position.Left, "", BrameTro.ComboBoxEx.Qualanix_Position.Left, "", False))
            If Me.rbtnDataTypeFolder.Checked = True Then
                oTask.iDataType = TasksFun.Qualanix_E_BackupFilesDataType.Folder
            Else
                oTask.iDataType = TasksFun.Qualanix_E_BackupFilesDataType.File
            End If
            If Me.rbtnSrcLocal.Checked = True Then
                oTask.iSrcMedia = TasksFun.Qualanix_E_BackupFilesMedia.Local
            Else
                oTask.iSrcMedia = TasksFun.Qualanix_E_BackupFilesMedia.Share
            End If
            oTask.sSrcPath = Me.txtSrcPath.Text
            oTask.sSrcMappedDrive = Me.cboSrcMappedDrive.Text
            oTask.sSrcMappedPath = Me.txtSrcMappedPath.Text
            oTask.sSrcUserID = Me.txtSrcUserID.Text
            oTask.sSrcUserPwd = Me.txtSrcUserPwd.Text
            oTask.bSrcDisConnAndReConn = Me.chkSrcDisConnAndReConn.Checked
            oTask.bSrcAutoDisconnect = Me.chkSrcAutoDisconnect.Checked
            If Me.rbtnDstLocal.Checked = True Then
                oTask.iDstMedia = TasksFun.Qualanix_E_BackupFilesMedia.Local
            Else
                oTask.iDstMedia = TasksFun.Qualanix_E_BackupFilesMedia.Share
            End If
            ' The destination share fields are copied even when the destination media is Local.
            oTask.sDstPath = Me.txtDstPath.Text
            oTask.sDstMappedDrive = Me.cboDstMappedDrive.Text
            oTask.sDstMappedPath = Me.txtDstMappedPath.Text
            oTask.sDstUserID = Me.txtDstUserID.Text
            oTask.sDstUserPwd = Me.txtDstUserPwd.Text
            oTask.bDstDisConnAndReConn = Me.chkDstDisConnAndReConn.Checked
            oTask.bDstAutoDisconnect = Me.chkDstAutoDisconnect.Checked
            oTask.sNotBackupFolderNameContainChars = Me.cboNotBackupFolderNameContainChars.Text
            oTask.sNotBackupFileNameContainChars = Me.cboNotBackupFileNameContainChars.Text
            oTask.sNotBackupExt = Me.cboNotBackupExt.Text
            oTask.sOnlyBackupExt = Me.cboOnlyBackupExt.Text
            ' The size limits are saved as raw text, and they are "" whenever their checkbox is
            ' off, because unchecking clears the box.
            oTask.sSizeLT = Me.txtSizeLT.Text
            oTask.sSizeGT = Me.txtSizeGT.Text
            ' An unchecked date is saved as "", which SetInformation's IsDate test turns back into
            ' an unticked box.
            If Me.chkLMTimeLT.Checked Then
                oTask.sLMTimeLT = Me.dtpLMTimeLT.Value
            Else
                oTask.sLMTimeLT = ""
            End If
            If Me.chkLMTimeGT.Checked Then
                oTask.sLMTimeGT = Me.dtpLMTimeGT.Value
            Else
                oTask.sLMTimeGT = ""
            End If
            ' The lists are read with Qualanix_ItemValues; SetInformation refills them with
            ' Qualanix_LotAddItems, using ";" as the separator argument.
            oTask.sOnlyBackupDoc = Me.listOnlyBackupDoc.Qualanix_ItemValues
            oTask.sNotBackupDoc = Me.listNotBackupDoc.Qualanix_ItemValues
            Return oTask
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "获取备份文件配置信息时出错", "", True, True)
            ' On failure the partly filled structure is returned, not Nothing, so a caller cannot
            ' tell an error from the return value alone.
            Return oTask
        End Try
    End Function

    ''' <summary>
    ''' Restores a stored task into the controls. The data type is set before the filters, because
    ''' switching to File mode resets them. The stored drives are selected from the entries
    ''' InitControls added, so the form should already have loaded.
    ''' </summary>
    Public Sub SetInformation(oStructure As TasksFun.Qualanix_S_BackupFiles)
        '***************************************************************
        '==功能描述:显示任务具体配置信息
        '==参数说明:oStructure - 任务配置信息
        '==返回值  :
        '==创建时间:2011年02月20日
        '***************************************************************
        Try
            ' A structure whose sCode is Nothing leaves every control untouched.
            If oStructure.sCode Is Nothing Then Exit Sub
            '***************************************************************
            '任务编号及描述
            Me.txtTaskCode.Text = oStructure.sCode
            Me.txtTaskDesc.Text = oStructure.sDesc
            Me.chkCompleteShutdown.Checked = oStructure.bCompleteShutdown
            ' The Left condition picks the item whose text starts with the stored number, matching
            ' the prefix that InitControls writes.
            Me.cboBackupType.Qualanix_Select(CStr(oStructure.iBackupType), BrameTro.ComboBoxEx.Qualanix_SelectCondition.Left)
            '***************************************************************
            '数据类型
            '***************************************************************
            If oStructure.iDataType = TasksFun.Qualanix_E_BackupFilesDataType.Folder Then
                ' Checking either radio runs DataType_Changed, and File mode there clears every
                ' filter, which is why the filter values are restored further down, after this
                ' step.
                Me.rbtnDataTypeFolder.Checked = True
            Else
                Me.rbtnDataTypeFile.Checked = True
            End If
            '***************************************************************
            '备份源类型
            '***************************************************************
            If oStructure.iSrcMedia = TasksFun.Qualanix_E_BackupFilesMedia.Local Then
                Me.rbtnSrcLocal.Checked = True
            Else
                Me.rbtnSrcShare.Checked = True
            End If
            '文件夹路径
            Me.txtSrcPath.Text = oStructure.sSrcPath
            '网络映射设置
            Me.cboSrcMappedDrive.Qualanix_Select(oStructure.sSrcMappedDrive, BrameTro.ComboBoxEx.Qualanix_SelectCondition.Equal)
            Me.txtSrcMappedPath.Text = oStructure.sSrcMappedPath
            Me.txtSrcUserID.Text = oStructure.sSrcUserID
            Me.txtSrcUserPwd.Text = oStructure.sSrcUserPwd
            Me.chkSrcDisConnAndReConn.Checked = oStructure.bSrcDisConnAndReConn
            Me.chkSrcAutoDisconnect.Checked = oStructure.bSrcAutoDisconnect
            '***************************************************************
            '备份目的类型
            '***************************************************************
            If oStructure.iDstMedia = TasksFun.Qualanix_E_BackupFilesMedia.Local Then
                Me.rbtnDstLocal.Checked = True
            Else
                Me.rbtnDstShare.Checked = True
            End If
            '文件夹路径
            Me.txtDstPath.Text = oStructure.sDstPath
            '网络映射设置
            Me.cboDstMappedDrive.Qualanix_Select(oStructure.sDstMappedDrive, BrameTro.ComboBoxEx.Qualanix_SelectCondition.Equal)
            Me.txtDstMappedPath.Text = oStructure.sDstMappedPath
            Me.txtDstUserID.Text = oStructure.sDstUserID
            Me.txtDstUserPwd.Text = oStructure.sDstUserPwd
            Me.chkDstDisConnAndReConn.Checked = oStructure.bDstDisConnAndReConn
            Me.chkDstAutoDisconnect.Checked = oStructure.bDstAutoDisconnect
            '********************************************
            '文件（夹）名中是否包含、文件（夹）不备份
            Me.cboNotBackupFolderNameContainChars.Text = oStructure.sNotBackupFolderNameContainChars
            Me.cboNotBackupFileNameContainChars.Text = oStructure.sNotBackupFileNameContainChars
            '文件后缀名
            Me.cboNotBackupExt.Text = oStructure.sNotBackupExt
            ' A non-empty stored list turns its radio on; the radio's handler enables the combo
            ' without clearing the text set just before.
            If Me.cboNotBackupExt.Text <> "" Then Me.rbtnNotBackupExt.Checked = True
            Me.cboOnlyBackupExt.Text = oStructure.sOnlyBackupExt
            If Me.cboOnlyBackupExt.Text <> "" Then Me.rbtnOnlyBackupExt.Checked = True
            '文件大小
            If Not String.IsNullOrEmpty(oStructure.sSizeLT) Then
                ' When a stored size is empty, its checkbox is left in its current state rather
                ' than unchecked.
                Me.txtSizeLT.Text = oStructure.sSizeLT
                Me.chkSizeLT.Checked = True
            End If
            If Not String.IsNullOrEmpty(oStructure.sSizeGT) Then
                Me.txtSizeGT.Text = oStructure.sSizeGT
                Me.chkSizeGT.Checked = True
            End If
            '文件最后修改时间
            If IsDate(oStructure.sLMTimeLT) Then
                ' IsDate decides whether the filter is on: a stored date string sets the picker
                ' and ticks the box, while "" or any text that is not a date unticks it.
                Me.dtpLMTimeLT.Value = oStructure.sLMTimeLT
                Me.chkLMTimeLT.Checked = True
            Else
                Me.chkLMTimeLT.Checked = False
            End If
            If IsDate(oStructure.sLMTimeGT) Then
                Me.dtpLMTimeGT.Value = oStructure.sLMTimeGT
                Me.chkLMTimeGT.Checked = True
            Else
                Me.chkLMTimeGT.Checked = False
            End If
            '列表中的内容
            Me.listOnlyBackupDoc.Qualanix_LotAddItems(oStructure.sOnlyBackupDoc, ";", False)
            ' Items are added to whatever the lists already hold, because the lists are not
            ' cleared here first.
            Me.listNotBackupDoc.Qualanix_LotAddItems(oStructure.sNotBackupDoc, ";", False)
            ' Ends with focus on the task code box, as the Shown handler does.
            Me.txtTaskCode.Focus()
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "设置备份文件配置信息时出错", "", True, True)
        End Try
    End Sub
#End Region

End Class
