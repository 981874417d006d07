Imports System.Xml
Imports System.Net
Imports System.IO

Public Class Frm_Main

    ''' <summary>
    ''' ExcuteUpdateOrders takes this value as a plain Integer whose default of 0 is LoadFileList,
    ''' so a call with no argument only builds the file list.
    ''' </summary>
    Private Enum UpdateOrders As Integer
        LoadFileList = 0    '加载升级文件列表
        Download = 1        '下载升级文件
        Install = 2         '安装
    End Enum

    ''' <summary>
    ''' The string settings below are compared against upper-case "YES", "NO" and "DETAILS", which
    ''' is why Initialization upper-cases every value it reads from the configuration files.
    ''' </summary>
    Private psUIModel As String = "DETAILS"                   '界面模式设置
    Private psOldVersion As String = ""                       '旧版本号
    Private psNewVersion As String = ""                       '新版本号
    ''' <summary>
    ''' Initialization accepts only "YES" or "NO" here. The "NO" default also means that when
    ''' Initialization stops before reading this setting, Frm_Main_Load still shows the form, so the
    ''' failure text in lblStatus can be seen.
    ''' </summary>
    Private psAutoUpdate As String = "NO"                     '是否自动更新
    Private psHideForm As String = "NO"                       '是否隐藏主界面
    ''' <summary>
    ''' This starts empty but Initialization reads it with a default of "Yes". It is only tested
    ''' against "NO" in ExcuteOrdersAfterUpdated.
    ''' </summary>
    Private psConfirmAfterUpdate As String = ""               '更新后是否显示界面

    Private psMainProgram As String = ""                      '主程序文件名
    Private psRunMainProgram As String = "YES"                '是否自动运行主程序
    Private psMainProgramArguments As String = ""             '主程序参数

    ''' <summary>
    ''' Most checks test this against "YES", so any other value acts as "no". The one exception is
    ''' the "install done" marker in the Download pass, which needs exactly "NO".
    ''' </summary>
    Private psInstallAfterDownload As String = "YES"          '下载完成后是否立即安装
    Private psBackupBeforeUpdate As String = "YES"            '更新前是否备份原文件
    Private psDownLoadUrl As String                           '更新文件下载URL

    ''' <summary>
    ''' CheckVersion sets this when no old version can be read. It selects the install path, the
    ''' blank old version per file, and which post-install program runs.
    ''' </summary>
    Private pbFirstInstall As Boolean = False                 '是否为首次下载升级
    Private psFirstInstallProgram As String = ""              '首次安装时需执行的程序
    Private psFirstInstallProgramArguments As String = ""     '首次安装时需执行程序的参数
    Private psUpdateInstallProgram As String = ""             '非首次安装时需执行的程序
    Private psUpdateInstallProgramArguments As String = ""    '非首次安装时需执行程序的参数
    Private psInstallPath As String = ""                      '安装路径

    ''' <summary>
    ''' This is counted only during the LoadFileList pass. Upgrade uses it to size ProgressBar2 at
    ''' two steps per file, one for the download and one for the install.
    ''' </summary>
    Private piFilesCount As Integer = 0                       '需要下载的文件总数
    Private pbHasNewVersion As Boolean = False                '是否有新版本
    Private pbUpdateCompleted As Boolean = False              '是否更新完成

#Region " 控件事件处理模块 "

    '窗体关闭后打开主程序
    Private Sub Frm_Main_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        ' Closing the form is the single place the main program is started, so every path that
        ' calls Me.Close also hands control back to the main program.
        Try
            If psRunMainProgram = "YES" Then
                If Not psMainProgram = "" And File.Exists(psMainProgram) Then
                    ' The program starts only when RunMainProgram is "YES" and the configured file
                    ' exists on disk. An empty or missing path is silently skipped.
                    Process.Start(psMainProgram, psMainProgramArguments)
                    Application.DoEvents()
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "打开主程序时出错", "", False, True)
        End Try
    End Sub

    '检测是否有新版本
    Private Sub Frm_Main_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        ' Mono raises Load again when it shows the window it recreated for ShowInTaskbar: the work is done once.
        Static bLoaded As Boolean
        If bLoaded Then Exit Sub
        bLoaded = True
        ' The form starts minimized, hidden and out of the taskbar, so an automatic update with
        ' HideForm set can run without ever showing a window.
        Try
            '最小化窗体，在任务栏不显示
            WindowState = FormWindowState.Minimized
            ShowInTaskbar = False
            Me.Hide()

            '初始化软件
            Dim lbInitializeOK As Boolean = Initialization()

            '是否自动更新
            If psAutoUpdate = "YES" Then
                '是否隐藏主界面
                If psHideForm = "NO" Then
                    ' In auto mode the window reappears only when HideForm is exactly "NO". Any
                    ' other value, including an unrecognised one, keeps it hidden.
                    ShowInTaskbar = True
                    Me.Show()
                    WindowState = FormWindowState.Normal
                End If
            Else
                ' In manual mode the form is always shown, because the user has to press the
                ' update button.
                ShowInTaskbar = True
                Me.Show()
                WindowState = FormWindowState.Normal
            End If

            '检测新版本
            If lbInitializeOK Then CheckVersion()
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "加载窗体时出错", "", False, True)
        End Try
    End Sub

    '更新按钮功能实现
    Private Sub btnUpdate_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnUpdate.Click
        ' Upgrade is the same routine CheckVersion calls by itself in auto mode, so a manual click
        ' and an automatic update follow one path.
        Upgrade()
    End Sub

    '关闭按钮功能实现
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click
        Try
            ' Me.Close raises FormClosed, which may start the main program.
            Me.Close()
        Catch ex As Exception

        End Try
    End Sub

    '选择软件安装路径
    Private Sub btnInstallPath_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnInstallPath.Click
        Try
            Dim FBD As New FolderBrowserDialog              '搜索文件
            Dim psSelectedPath As String = ""
            '进行文件搜索
            FBD.Description = "请选择安装路径"
            ' The chosen folder replaces psInstallPath. ExcuteUpdateOrders uses that path only on
            ' a first install, and only for files whose SavePath is empty, relative, or on a drive
            ' that does not exist.
            If FBD.ShowDialog() = Windows.Forms.DialogResult.OK Then
                psSelectedPath = FBD.SelectedPath
                If Not psSelectedPath = "" Then
                    txtInstallPath.Text = psSelectedPath
                    psInstallPath = psSelectedPath
                End If
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "选择安装路径时出错", "", False, True)
        End Try
    End Sub

    '设置ListView控件Col01列的宽度
    Private Sub lvUpdateList_Invalidated(ByVal sender As Object, ByVal e As System.Windows.Forms.InvalidateEventArgs) Handles lvUpdateList.Invalidated
        Try
            ' The width is fixed at 145 once the list has more than six rows. The width test stops
            ' it being set again on every later Invalidated event.
            If lvUpdateList.Items.Count > 6 And Not lvUpdateList.Columns(0).Width = 145 Then
                lvUpdateList.Columns(0).Width = 145
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "重绘ListView控件时出错", "", False, True)
        End Try
    End Sub

    '鼠标悬停时显示完整文件信息
    Private Sub lvUpdateList_ItemMouseHover(ByVal sender As Object, ByVal e As System.Windows.Forms.ListViewItemMouseHoverEventArgs) Handles lvUpdateList.ItemMouseHover
        Try
            ' The tooltip shows column 0, which holds the file's Url attribute from the update
            ' configuration.
            lvUpdateList.Items(e.Item.Index).ToolTipText = e.Item.SubItems.Item(0).Text
        Catch
        End Try
    End Sub

    '给我们发邮件
    Private Sub tsslEmail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tsslEmail.Click
        Try
            ' This opens the mail link through the shell's default handler.
            Process.Start("mailto:helpdesk@mail.example")
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "给我们发邮件时出错.", "", False, True)
        End Try
    End Sub

#End Region

#Region " 升级实现功能模块 "

    Private Function Initialization() As Boolean
        Try
            ' A 1x22 SmallImageList is used only to make each ListView row 22 pixels tall. No
            ' images are ever added to it.
            Dim ilImageList As New ImageList
            Dim psCfg As String = ""
            ilImageList.ImageSize = New Size(1, 22)
            lvUpdateList.SmallImageList = ilImageList

            ' Detail layout is the default: row 1 (the file list) takes all the space and row 2 is
            ' collapsed to zero height. The block at 184 swaps them for compact mode.
            TableLayoutPanel1.RowStyles(2).SizeType = SizeType.Absolute
            TableLayoutPanel1.RowStyles(2).Height = 0
            TableLayoutPanel1.RowStyles(1).SizeType = SizeType.Percent
            TableLayoutPanel1.RowStyles(1).Height = 100

            ' The install-path controls stay hidden until CheckVersion detects a first install.
            lblInstallPath.Visible = False
            txtInstallPath.Visible = False
            btnInstallPath.Visible = False

            '检测配置文件是否存在
            If Not File.Exists(psConfigFile) Then
                lblStatus.Text = "无法找到软件配置文件[ Config.cfg ]，升级中断。"
                Return False
            End If

            '读取Config.cfg中配置的界面模式
            psCfg = GetXmlElement(psConfigFile, "/Config/Update/UIModel", "Details", False)
            If Not psCfg = "" Then
                psUIModel = psCfg.ToUpper
            End If
            ' Any UIModel other than DETAILS switches to compact mode: the list is disabled, the
            ' progress row is shown, and DownLoadFile then reports through ProgressBar1 and
            ' lblDownLoadStatus instead of list cells.
            If Not psUIModel = "DETAILS" Then
                lvUpdateList.Enabled = False
                TableLayoutPanel1.RowStyles(1).SizeType = SizeType.Absolute
                TableLayoutPanel1.RowStyles(1).Height = 0
                TableLayoutPanel1.RowStyles(2).SizeType = SizeType.Percent
                TableLayoutPanel1.RowStyles(2).Height = 100
                Me.Height = 300
                lblDownLoadStatus.Text = ""
            End If

            '读取Config.cfg中配置的旧版配置文件
            psCfg = GetXmlElement(psConfigFile, "/Config/Update/OldUpdateConfigFile", "Update.cfg", False)
            If Not psCfg = "" Then
                ' GetFullPath resolves a relative name such as the default "Update.cfg" against
                ' the current directory.
                psOldUpdateConfigFile = Path.GetFullPath(psCfg)
            End If
            ' FmtPathOfXmlFile is applied even when Config.cfg gave no value, so the pre-set path
            ' is formatted too.
            psOldUpdateConfigFile = FmtPathOfXmlFile(psOldUpdateConfigFile, False)

            '读取Config.cfg中配置的新版配置文件
            psCfg = GetXmlElement(psConfigFile, "/Config/Update/NewUpdateConfigFile", "", False)
            If Not psCfg = "" Then
                ' Unlike the old file, this value is stored as read, without going through
                ' GetFullPath.
                psNewUpdateConfigFile = psCfg
            End If
            psNewUpdateConfigFile = FmtPathOfXmlFile(psNewUpdateConfigFile, False)

            '读取新版配置文件中配置的更新方式
            psCfg = GetXmlElement(psNewUpdateConfigFile, "/Config/Update/AutoUpdate", "No", False)
            If Not psCfg = "" Then
                psAutoUpdate = psCfg.ToUpper
            End If
            ' AutoUpdate is the only setting that is validated. A value such as "TRUE" aborts
            ' initialization before CheckVersion can run.
            If Not psAutoUpdate = "YES" And Not psAutoUpdate = "NO" Then
                lblStatus.Text = "本地配置文件有误或服务器端未正确配置，升级中断。"
                Return False
            End If

            '读取新版配置文件中配置的主界面隐藏模式
            psCfg = GetXmlElement(psNewUpdateConfigFile, "/Config/Update/HideForm", "No", False)
            If Not psCfg = "" Then
                psHideForm = psCfg.ToUpper
            End If

            '读取新版配置文件中配置的下载后是否立即安装
            psCfg = GetXmlElement(psNewUpdateConfigFile, "/Config/Update/InstallAfterDownload", "Yes", False)
            If Not psCfg = "" Then
                psInstallAfterDownload = psCfg.ToUpper
            End If

            '读取新版配置文件中配置的更新前是否备份
            psCfg = GetXmlElement(psNewUpdateConfigFile, "/Config/Update/BackupBeforeUpdate", "Yes", False)
            If Not psCfg = "" Then
                psBackupBeforeUpdate = psCfg.ToUpper
            End If

            '读取新版配置文件中配置的更新后是否显示主界面
            psCfg = GetXmlElement(psNewUpdateConfigFile, "/Config/Update/ConfirmAfterUpdate", "Yes", False)
            If Not psCfg = "" Then
                psConfirmAfterUpdate = psCfg.ToUpper
            End If

            '读取新版配置文件中配置的是否立即运行主程序（若默认为否，则需明确即配置）
            psCfg = GetXmlElement(psNewUpdateConfigFile, "/Config/Update/RunMainProgram", "Yes", False)
            If Not psCfg = "" Then
                psRunMainProgram = psCfg.ToUpper
            End If

            '读取Config.cfg中配置的主程序
            psCfg = GetXmlElement(psConfigFile, "/Config/Update/MainProgram", "", False)
            If Not psCfg = "" Then
                psMainProgram = Path.GetFullPath(psCfg)
            End If

            '读取Config.cfg中配置的主程序参数
            psCfg = GetXmlAttribute(psConfigFile, "/Config/Update/MainProgram", "Arguments", "", False)
            If Not psCfg = "" Then
                psMainProgramArguments = psCfg
            End If

            '读取新版配置文件中配置的首次安装时需运行的程序
            psCfg = GetXmlElement(psNewUpdateConfigFile, "/Config/Update/FirstInstallProgram", "", False)
            If Not psCfg = "" Then
                psFirstInstallProgram = Path.GetFullPath(psCfg)
            End If

            '读取新版配置文件中配置的首次安装时需运行程序的参数
            psCfg = GetXmlAttribute(psNewUpdateConfigFile, "/Config/Update/FirstInstallProgram", "Arguments", "", False)
            If Not psCfg = "" Then
                psFirstInstallProgramArguments = psCfg
            End If

            '读取新版配置文件中配置的更新时需运行的程序
            psCfg = GetXmlElement(psNewUpdateConfigFile, "/Config/Update/UpdateInstallProgram", "", False)
            If Not psCfg = "" Then
                psUpdateInstallProgram = Path.GetFullPath(psCfg)
            End If

            '读取新版配置文件中配置的更新时需运行程序的参数
            psCfg = GetXmlAttribute(psNewUpdateConfigFile, "/Config/Update/UpdateInstallProgram", "Arguments", "", False)
            If Not psCfg = "" Then
                psUpdateInstallProgramArguments = psCfg
            End If

            '读取新版配置文件中配置的安装路径
            psCfg = GetXmlElement(psNewUpdateConfigFile, "/Config/Update/InstallPath", "", False)
            If Not psCfg = "" Then
                psInstallPath = Path.GetFullPath(psCfg)
            End If
            ' The install folder is created up front, so a path that cannot be created stops the
            ' update before any download starts.
            If Not psInstallPath = "" Then
                If Not Directory.Exists(psInstallPath) Then
                    Try
                        Directory.CreateDirectory(psInstallPath)
                    Catch ex As Exception
                        lblStatus.Text = "不能建立安装路径：" & psInstallPath & "，升级中断。"
                        Return False
                    End Try
                End If
                txtInstallPath.Text = psInstallPath
            End If

            '读取新版配置文件中配置的下载URL
            psCfg = GetXmlElement(psNewUpdateConfigFile, "/Config/Update/DownLoadUrl", "", False)
            If Not psCfg = "" Then
                psDownLoadUrl = psCfg
            End If
            ' With no old update config the button offers installation. CheckVersion then treats
            ' the run as a first install, because no old version can be read.
            If Not File.Exists(psOldUpdateConfigFile) Then
                btnUpdate.Text = "安  装"
            End If
            Return True
        Catch ex As Exception
            lblStatus.Text = "初始化软件时出错，升级中断。"
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "初始化软件时出错", "", False, True)
            Return False
        End Try
    End Function

    '检测版本号
    Private Sub CheckVersion()
        Try
            ' When the old config is missing, psOldVersion stays "", and that alone routes to the
            ' first-install branch.
            If File.Exists(psOldUpdateConfigFile) Then
                psOldVersion = GetXmlElement(psOldUpdateConfigFile, "/Config/Update/Version", "", False)
            End If
            psNewVersion = GetXmlElement(psNewUpdateConfigFile, "/Config/Update/Version", "", False)
            ' On a first install, ExcuteUpdateOrders() is called with the default LoadFileList to
            ' fill the list and count the files. Its result is ignored, so the button is enabled
            ' even when the list is empty.
            If psOldVersion = "" Then
                lblStatus.Text = "软件未安装，是否在线安装新版（" & psNewVersion & "）?"
                btnUpdate.Enabled = True
                pbHasNewVersion = True
                pbFirstInstall = True
                lblInstallPath.Visible = True
                txtInstallPath.Visible = True
                btnInstallPath.Visible = True
                ExcuteUpdateOrders()
            ElseIf psNewVersion = "" Then
                lblStatus.Text = "从服务器端获取软件版本号失败，可能是本地配置文件有误或服务器端未正确配置。"
            ElseIf psOldVersion = psNewVersion Then
                lblStatus.Text = "检测完毕，未发现新版，无需升级。"
                ExcuteOrdersAfterUpdated(False)
            ElseIf Not psOldVersion = psNewVersion Then
                ' CompVersion(old, new) decides whether an upgrade is offered. The offer needs at
                ' least one file that passes the same per-file test in ExcuteUpdateOrders.
                If CompVersion(psOldVersion, psNewVersion) Then
                    If ExcuteUpdateOrders() Then
                        lblStatus.Text = ("软件有新版发布，是否从旧版（" & psOldVersion & "）升级至新版（" & psNewVersion & "）?")
                        btnUpdate.Enabled = True
                        pbHasNewVersion = True
                    Else
                        lblStatus.Text = "软件有新版发布（" & psNewVersion & "）,但无实际需要升级的文件，可能是配置文件未正确更新。"
                    End If
                Else
                    lblStatus.Text = ("本地安装的版本（" & psOldVersion & "）高于服务器端布署的版本（" & psNewVersion & "），无需升级。")
                End If
            End If
            ' In auto mode, Upgrade runs right away whenever a new version was found. This covers
            ' a first install, where pbHasNewVersion is set before the list load.
            If pbHasNewVersion And psAutoUpdate = "YES" Then Upgrade()
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "重绘ListView控件时出错", "", False, True)
        End Try
    End Sub

    '进行升级
    Private Sub Upgrade()
        Try
            btnUpdate.Enabled = False
            ProgressBar2.Minimum = 0
            ' Two ticks per file: one in the Download pass and one in the Install pass. When
            ' install is deferred, the bar reaches only half way.
            ProgressBar2.Maximum = piFilesCount * 2
            ProgressBar2.Value = 0
            ' The Download and Install passes each reread the new config and walk the same files
            ' again. They rely on the row order the LoadFileList pass produced.
            If ExcuteUpdateOrders(UpdateOrders.Download) Then
                If psInstallAfterDownload = "YES" Then
                    If ExcuteUpdateOrders(UpdateOrders.Install) Then
                        ' Copying the new config over the old one is what records the new version,
                        ' so the next start compares against it.
                        UpdateConfigFile()
                        Application.DoEvents()
                        lblStatus.Text = "软件更新成功！"
                        pbUpdateCompleted = True
                        ExcuteOrdersAfterUpdated(False)
                    Else
                        lblStatus.Text = "软件安装失败！"
                        ' On failure the follow-up step runs only in auto mode. Because
                        ' pbUpdateCompleted stays False, no install program starts, but the form
                        ' closes and so launches the main program.
                        If psAutoUpdate = "YES" Then
                            ExcuteOrdersAfterUpdated(False)
                        End If
                    End If
                Else
                    ' Without a separate install pass, downloads were written to the application
                    ' path or the SavePath folder rather than an Update subfolder, so the config
                    ' is updated immediately.
                    UpdateConfigFile()
                    Application.DoEvents()
                    lblStatus.Text = "软件更新成功！"
                    pbUpdateCompleted = True
                    ExcuteOrdersAfterUpdated(False)
                End If
            Else
                lblStatus.Text = "软件下载失败！"
                If psAutoUpdate = "YES" Then
                    ExcuteOrdersAfterUpdated(False)
                End If
            End If

        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "升级时出错", "", False, True)
        End Try
    End Sub

    '执行更新指令
    Private Function ExcuteUpdateOrders(Optional ByVal iOperate As Integer = 0) As Boolean
        ' The result stays True unless a download fails, an exception occurs, or the LoadFileList
        ' pass counts no files.
        ExcuteUpdateOrders = True
        Try
            '显示状态信息或更新升级列表信息
            Select Case iOperate
                Case UpdateOrders.Download
                    lblStatus.Text = "正在下载文件，请稍候..."
                Case UpdateOrders.Install
                    lblStatus.Text = "正在安装，请稍候..."
            End Select

            '定义临时变量
            Dim psSourceFile As String = ""             '源文件
            Dim psDestinationFile As String = ""        '新文件名
            Dim psFromPath As String = ""               '源文件路径
            Dim psToPath As String = ""                 '更新文件存放路径
            Dim psRunPath As String = ""                '更新文件运行路径
            Dim psBackupPath As String = ""             '备份路径
            Dim psUrl As String = ""                    '更新文件URL路径
            Dim psDownLoadPath As String = ""           '下载文件存放路径
            Dim psBackupFile As String = ""             '备份文件存放路径
            Dim psUpdateFile As String = ""             '运行文件存放路径
            Dim psOldVer As String = ""                 '旧版本号
            Dim psNewVer As String = ""                 '新版本号
            Dim psUpdateDate As String = ""             '更新时间
            Dim pxXmlDoc As New System.Xml.XmlDocument  'XML文件对象
            Dim psNodePath As String = ""               'XML文件节点标签
            Dim psNodeName As String = ""               'XML文件节点名称
            Dim piRow As Integer = 0                    'ListView行索引

            '加载新版配置文件
            pxXmlDoc.XmlResolver = Nothing
            pxXmlDoc.Load(psNewUpdateConfigFile)

            '设置节点路径
            psNodePath = "/Config/Update/Files"

            '查找指定节点
            Dim xnNode As System.Xml.XmlNode = pxXmlDoc.SelectSingleNode(psNodePath)
            ' A config without a Files node yields True for Download and Install but False for
            ' LoadFileList, because the count stays 0.
            If Not xnNode Is Nothing Then
                '创建一个可读取节点中内容的XmlNodeReader对象
                Dim xrReader As New System.Xml.XmlNodeReader(xnNode)
                '循环读入节点中的数据
                While xrReader.Read()
                    '获取节点类型
                    Select Case xrReader.NodeType
                        Case Xml.XmlNodeType.Element
                            '如果是Element类型的节点则取出节点名称
                            psNodeName = xrReader.Name
                            Select Case psNodeName
                                Case "File"
                                    ' Appending "" turns the Nothing returned for a missing
                                    ' attribute into an empty string, so the later = "" tests
                                    ' work.
                                    psSourceFile = xrReader.GetAttribute("Url") & ""
                                    psNewVer = xrReader.GetAttribute("Ver") & ""
                                    psUpdateDate = xrReader.GetAttribute("Date") & ""
                                    psToPath = xrReader.GetAttribute("SavePath") & ""
                                    psDestinationFile = xrReader.GetAttribute("SaveName") & ""
                                    If pbFirstInstall Then
                                        psOldVer = ""
                                    Else
                                        If File.Exists(psOldUpdateConfigFile) Then
                                            ' The old version of each file is looked up in the old
                                            ' config by an XPath match on the same Url attribute
                                            ' value.
                                            psOldVer = GetXmlAttribute(psOldUpdateConfigFile, "/Config/Update/Files/File[@Url='" & psSourceFile & "']/@Ver", "", "", False)
                                        End If
                                    End If
                                    ' Only files that pass this test get a row, and piRow counts
                                    ' only those. In every pass the same filter keeps piRow
                                    ' pointing at the ListView row made for that file during
                                    ' LoadFileList.
                                    If Not psSourceFile = "" And CompVersion(psOldVer, psNewVer) Then
                                        Select Case iOperate
                                            Case UpdateOrders.LoadFileList
                                                ' Row layout: column 0 is the Url, 1 the old
                                                ' version, 2 the new version, 3 the date, 4 the
                                                ' download progress or failure, and 5 the install
                                                ' status.
                                                lvUpdateList.Items.Add(psSourceFile)
                                                lvUpdateList.Items(piRow).SubItems.Add(psOldVer)
                                                lvUpdateList.Items(piRow).SubItems.Add(psNewVer)
                                                lvUpdateList.Items(piRow).SubItems.Add(psUpdateDate)
                                                lvUpdateList.Items(piRow).SubItems.Add("")
                                                lvUpdateList.Items(piRow).SubItems.Add("")
                                                piFilesCount += 1
                                            Case UpdateOrders.Download, UpdateOrders.Install
                                                If psSourceFile.IndexOf(":") > 0 Then
                                                    psUrl = psSourceFile
                                                Else
                                                    psUrl = psDownLoadUrl & psSourceFile
                                                End If

                                                '设置下载及备份文件路径
                                                If psToPath = "" Then
                                                    If psInstallAfterDownload = "YES" Then
                                                        psDownLoadPath = Path.GetFullPath(poEx.AppPath & "\Update\")
                                                    Else
                                                        psDownLoadPath = poEx.AppPath
                                                    End If
                                                    psBackupPath = Path.GetFullPath(poEx.AppPath & "\Backup\")
                                                    If pbFirstInstall And Not psInstallPath = "" Then
                                                        psRunPath = psInstallPath
                                                    Else
                                                        psRunPath = poEx.AppPath
                                                    End If
                                                ElseIf psToPath.IndexOf(":") = 1 And psToPath.Length >= 3 Then
                                                    If Directory.Exists(psToPath.Substring(0, 3)) Then
                                                        If psInstallAfterDownload = "YES" Then
                                                            psDownLoadPath = Path.GetFullPath(psToPath & "\Update\")
                                                        Else
                                                            psDownLoadPath = Path.GetFullPath(psToPath)
                                                        End If
                                                        psBackupPath = Path.GetFullPath(psToPath & "\Backup\")
                                                        psRunPath = Path.GetFullPath(psToPath)
                                                    Else
                                                        If psInstallAfterDownload = "YES" Then
                                                            ' When the drive does not exist, the staging folder
                                                            ' resolves "Update\" against the current directory,
                                                            ' not against AppPath.
                                                            psDownLoadPath = Path.GetFullPath("Update\")
                                                        Else
                                                            psDownLoadPath = poEx.AppPath
                                                        End If
                                                        psBackupPath = Path.GetFullPath(poEx.AppPath & "\Backup\")
                                                        If pbFirstInstall And Not psInstallPath = "" Then
                                                            psRunPath = psInstallPath
                                                        Else
                                                            psRunPath = poEx.AppPath
                                                        End If
                                                    End If
                                                Else
                                                    ' A relative SavePath such as "plugins" becomes
                                                    ' AppPath\Update\plugins, AppPath\Backup\plugins and
                                                    ' AppPath\plugins, or InstallPath\plugins on a first
                                                    ' install.
                                                    If psInstallAfterDownload = "YES" Then
                                                        psDownLoadPath = Path.GetFullPath(poEx.AppPath & "\Update\" & psToPath)
                                                    Else
                                                        psDownLoadPath = Path.GetFullPath(poEx.AppPath & "\" & psToPath)
                                                    End If
                                                    psBackupPath = Path.GetFullPath(poEx.AppPath & "\Backup\" & psToPath)
                                                    If pbFirstInstall And Not psInstallPath = "" Then
                                                        psRunPath = Path.GetFullPath(psInstallPath & "\" & psToPath)
                                                    Else
                                                        psRunPath = Path.GetFullPath(poEx.AppPath & "\" & psToPath)
                                                    End If
                                                End If
                                                ' All three folders are created for each file, even
                                                ' in a pass that uses only some of them.
                                                If Not Directory.Exists(psDownLoadPath) Then
                                                    Directory.CreateDirectory(psDownLoadPath)
                                                End If
                                                If Not Directory.Exists(psBackupPath) Then
                                                    Directory.CreateDirectory(psBackupPath)
                                                End If
                                                If Not Directory.Exists(psRunPath) Then
                                                    Directory.CreateDirectory(psRunPath)
                                                End If
                                                ' With no SaveName, the name is taken from the last
                                                ' "/" of the Url onward. A Url without "/" is used
                                                ' whole.
                                                If psDestinationFile = "" Then
                                                    If psSourceFile.LastIndexOf("/") >= 0 Then
                                                        psDestinationFile = psSourceFile.Substring(psSourceFile.LastIndexOf("/"), psSourceFile.Length - psSourceFile.LastIndexOf("/"))
                                                    Else
                                                        psDestinationFile = psSourceFile
                                                    End If
                                                End If
                                                psFromPath = Path.GetFullPath(psDownLoadPath & "\" & psDestinationFile)
                                                psBackupFile = Path.GetFullPath(psBackupPath & "\" & psDestinationFile)
                                                psUpdateFile = Path.GetFullPath(psRunPath & "\" & psDestinationFile)

                                                '下载或安装文件
                                                Select Case iOperate
                                                    Case UpdateOrders.Download
                                                        '是否需要备份
                                                        If Not psBackupBeforeUpdate = "YES" Then
                                                            If File.Exists(psUpdateFile) Then
                                                                File.Delete(psUpdateFile)
                                                            End If
                                                        Else
                                                            '是否下载后立即安装
                                                            If Not psInstallAfterDownload = "YES" Then
                                                                ' In direct mode the current file is moved to Backup
                                                                ' before it is overwritten. Any earlier backup is
                                                                ' deleted first, because File.Move fails when the
                                                                ' destination exists.
                                                                If File.Exists(psBackupFile) Then
                                                                    File.Delete(psBackupFile)
                                                                End If
                                                                If File.Exists(psUpdateFile) Then
                                                                    File.Move(psUpdateFile, psBackupFile)
                                                                End If
                                                            End If
                                                        End If

                                                        ' Column 4 of the current row receives the
                                                        ' percentage as the download runs.
                                                        If DownLoadFile(psUrl, psFromPath, piRow, 4) Then
                                                            If psUIModel = "DETAILS" Then
                                                                If psInstallAfterDownload = "NO" Then
                                                                    '直接下载至运行路径，标记安装完成
                                                                    lvUpdateList.Items(piRow).SubItems(5).Text = "安装完成"
                                                                End If
                                                            End If
                                                            '更新进度条
                                                            ProgressBar2.Value += 1
                                                        Else
                                                            If psUIModel = "DETAILS" Then
                                                                lvUpdateList.Items(piRow).SubItems(4).Text = "下载失败"
                                                            Else
                                                                lblDownLoadStatus.Text = "下载文件[" & psUrl & "]失败"
                                                            End If
                                                            ExcuteUpdateOrders = False
                                                            ' The first failed download ends the walk. Later
                                                            ' files are neither downloaded nor counted, and
                                                            ' Upgrade reports the failure.
                                                            Exit While
                                                        End If
                                                    Case UpdateOrders.Install
                                                        '更新文件
                                                        '备份原文件
                                                        If File.Exists(psBackupFile) Then
                                                            File.Delete(psBackupFile)
                                                        End If
                                                        If File.Exists(psUpdateFile) Then
                                                            File.Move(psUpdateFile, psBackupFile)
                                                        End If

                                                        '移动更新文件
                                                        If File.Exists(psFromPath) Then
                                                            File.Move(psFromPath, psUpdateFile)
                                                        End If

                                                        '更新其信息
                                                        lvUpdateList.Items(piRow).SubItems(5).Text = "安装完成"

                                                        '更新进度条
                                                        ProgressBar2.Value += 1
                                                End Select
                                        End Select
                                        piRow += 1
                                    End If
                            End Select
                    End Select
                End While
                xrReader.Close()
            End If

            '加载文件列表时如果总数为0，则表示未成功获取到文件列表和文件信息
            If iOperate = UpdateOrders.LoadFileList Then
                ' A zero count covers both a missing Files node and a list where no file passes
                ' the version test.
                If piFilesCount <= 0 Then
                    Return False '若未成功获取到文件列表，则更新失败
                End If
            End If
        Catch ex As Exception
            ' The error goes to poEx.Show, and the pass reports failure to its caller.
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "重绘ListView控件时出错", "", False, True)
            Return False
        End Try
    End Function

    '从URL下载文件
    Private Function DownLoadFile(ByVal sURL As String, ByVal sFileName As String, Optional ByVal iRow As Integer = 0, Optional ByVal iCol As Integer = 0) As Boolean
        ' The result stays False unless the whole stream is written and both streams are closed.
        DownLoadFile = False
        Try
            Const iBufferSize As Integer = 80 * 1024 '使用缓冲
            ' A VB array bound is its upper index, so this buffer holds iBufferSize + 1 bytes, and
            ' each Read asks for that many.
            Dim alBytes(iBufferSize) As Byte
            Dim liRead As Integer
            Dim liFileLength As Long
            Dim liDownloaded As Long

            Dim hwReq As System.Net.HttpWebRequest  '网络请求
            Dim hwRes As System.Net.HttpWebResponse '网络响应
            Dim hsStream As Stream                  '网络输出流
            Dim hsLocalStream As Stream             '本地输出流

            '设置网络请求
            hwReq = CType(System.Net.HttpWebRequest.Create(sURL), System.Net.HttpWebRequest)
            ' GetResponse throws for failed requests and error statuses, and the Catch turns that
            ' into False with a message.
            hwRes = CType(hwReq.GetResponse(), System.Net.HttpWebResponse)

            '获取返回文件数据的长度
            liFileLength = hwRes.ContentLength
            hsStream = hwRes.GetResponseStream()
            ' FileMode.Create replaces any existing file at the target path.
            hsLocalStream = New FileStream(sFileName, FileMode.Create)

            '读出数据，分段读取buffer使用字节数为liRead，同时累加至buffer中已读出的字节数liDownloaded，直到无数据liRead=0。
            liRead = hsStream.Read(alBytes, 0, alBytes.Length)

            If Not psUIModel = "DETAILS" Then
                ProgressBar1.Minimum = 0
                ' Math.Max keeps the maximum at 0 for an unknown length. CInt throws for lengths
                ' above Integer.MaxValue, which also ends as False.
                ProgressBar1.Maximum = CInt(Math.Max(liFileLength, 0))
                ProgressBar1.Value = 0
            End If
            liDownloaded = 0
            Do While liRead > 0
                liDownloaded = liRead + liDownloaded
                '未给出数据长度(-1)时，以已读出的长度为准
                If liFileLength < liDownloaded Then liFileLength = liDownloaded : ProgressBar1.Maximum = CInt(liFileLength)
                hsLocalStream.Write(alBytes, 0, liRead)
                '读取剩余数据
                liRead = hsStream.Read(alBytes, 0, alBytes.Length)
                If psUIModel = "DETAILS" Then
                    ' For example, 40960 of 163840 bytes gives FormatPercent(0.25, 0), which is
                    ' "25%".
                    lvUpdateList.Items(iRow).SubItems(iCol).Text = FormatPercent(liDownloaded / liFileLength, 0)
                Else
                    ' For example, 40960 bytes shows as "40.000KB" against the total formatted the
                    ' same way.
                    lblDownLoadStatus.Text = System.IO.Path.GetFileName(sFileName) & " (" & Format((liDownloaded / 1024), "0.000") & "KB/" & Format((liFileLength / 1024), "0.000") & "KB)"
                    ProgressBar1.Value = CInt(liDownloaded)
                End If
                ' The download runs on the UI thread, so DoEvents is what lets the progress cells
                ' and labels repaint between chunks.
                Application.DoEvents()
            Loop

            '关闭客户端及网络流
            hsLocalStream.Close()
            hsStream.Close()
            Return True
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "下载文件[" & sURL & "]时出错", "", False, True)
            Return False
        End Try
    End Function

    '更新程序配置文件
    Private Sub UpdateConfigFile()
        Try
            ' Loading and re-saving through XmlDocument copies the new config to the old path,
            ' including every per-file Ver that ExcuteUpdateOrders will compare against next time.
            Dim xwXml As New XmlDocument
            xwXml.XmlResolver = Nothing
            xwXml.Load(psNewUpdateConfigFile)
            xwXml.Save(psOldUpdateConfigFile)
        Catch ex As Exception
            ' A failed copy is only shown. Upgrade still reports success, and the next run sees
            ' the old versions again.
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "更新配置文件时出错", "", False, True)
        End Try
    End Sub

    '升级成功，执行后续指令
    Private Sub ExcuteOrdersAfterUpdated(Optional ByVal bClose As Boolean = True)
        Try
            ' Install programs run only after a completed update. A first install starts
            ' FirstInstallProgram, and a later update starts UpdateInstallProgram, each only if
            ' the file exists.
            If pbHasNewVersion And pbUpdateCompleted Then
                If pbFirstInstall Then
                    If Not psFirstInstallProgram = "" Then
                        If File.Exists(psFirstInstallProgram) Then
                            Process.Start(psFirstInstallProgram, psFirstInstallProgramArguments)
                            Application.DoEvents()
                        End If
                    End If
                Else
                    If Not psUpdateInstallProgram = "" Then
                        If File.Exists(psUpdateInstallProgram) Then
                            Process.Start(psUpdateInstallProgram, psUpdateInstallProgramArguments)
                            Application.DoEvents()
                        End If
                    End If
                End If
            End If

            ' Every call in this form passes False, so closing happens only in auto mode or when
            ' ConfirmAfterUpdate is "NO". Otherwise the form stays open until the user closes it,
            ' and closing starts the main program.
            If bClose Or psAutoUpdate = "YES" Or psConfirmAfterUpdate = "NO" Then
                Me.Close()
            End If
        Catch ex As Exception
            poEx.Show(ex, System.Reflection.MethodInfo.GetCurrentMethod.Name, "升级完成后执行指令时出错", "", False, True)
        End Try
    End Sub

#End Region

End Class
