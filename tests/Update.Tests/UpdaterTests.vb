Imports System.IO
Imports System.Reflection

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>The updater's jobs through Frm_Main, with the program folder pointed at a temporary folder.</summary>
Public Class UpdaterTests
    Implements IDisposable

    ''' <summary>
    ''' Tests run the updater's main form against a LocalHttpServer that serves NewUpdate.cfg and
    ''' the update files, with the program folder redirected to a temporary psDir. The constructor
    ''' points Handling's app path at psDir and derives the module-level config paths from it.
    ''' Frm_Main's Load then reads Config.cfg, the local Update.cfg and the served config.
    ''' WriteConfig and UpdateConfig build those XML files, Serve publishes them, and Run shows the
    ''' form, runs a test's steps and disposes it. The scripts main.sh and setup.sh write their
    ''' arguments into marker files, which WaitFor polls. Parallel runs are off because these paths
    ''' are module-level.
    ''' </summary>
    Private ReadOnly psDir As String = Path.Combine(Path.GetTempPath(), "upd_" & Guid.NewGuid.ToString("N")) & "/"
    ''' <summary>
    ''' Each test gets its own server, disposed in Dispose.
    ''' </summary>
    Private ReadOnly poServer As New LocalHttpServer

    Public Sub New()
        RedirectResourceReader()
        Directory.CreateDirectory(psDir)
        GetType(Handling).GetField("psAppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(poEx, psDir)
        ' These paths are built from poEx.AppPath, so they must follow the reflection write above.
        psConfigFile = poEx.AppPath & "\Config.cfg"
        psOldUpdateConfigFile = poEx.AppPath & "\Update.cfg"
        psNewUpdateConfigFile = poEx.AppPath & "\NewUpdate.cfg"
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        poServer.Dispose()
        ' a program the updater started (main.sh, setup.sh) may still be writing its marker
        For i As Integer = 1 To 20
            Try
                Directory.Delete(psDir, True)
                Exit For
            Catch ex As IOException
                Threading.Thread.Sleep(250)
            End Try
        Next
    End Sub

    ''' <summary>Config.cfg beside the program, naming the new config on the server and the main program.</summary>
    Private Sub WriteConfig(Optional ByVal sExtra As String = "")
        ' Config.cfg points to the local Update.cfg, the new config on the server and main.sh with
        ' arguments "-m 1". sExtra adds further elements inside Update.
        File.WriteAllText(psDir & "Config.cfg", "<Config><Update><OldUpdateConfigFile>" & psDir & "Update.cfg</OldUpdateConfigFile>" &
            "<NewUpdateConfigFile>" & poServer.BaseUrl & "NewUpdate.cfg</NewUpdateConfigFile>" &
            "<MainProgram Arguments=""-m 1"">" & psDir & "main.sh</MainProgram>" & sExtra & "</Update></Config>")
        WriteScript("main.sh", "main.txt")
        WriteScript("setup.sh", "setup.txt")
    End Sub

    Private Sub WriteScript(ByVal sName As String, ByVal sMarker As String)
        ' The script echoes all its arguments into its marker file. chmod makes it executable so
        ' the updater can start it directly.
        File.WriteAllText(psDir & sName, "#!/bin/sh" & vbLf & "echo ""$@"" > '" & psDir & sMarker & "'" & vbLf)
        Process.Start("chmod", "+x " & psDir & sName).WaitForExit()
    End Sub

    ''' <summary>The update config: files a.txt (ver 2) and b.txt (ver 1, without the optional SavePath and SaveName), the server's download folder and options.</summary>
    Private Shared Function UpdateConfig(ByVal sVersion As String, ByVal sOptions As String, Optional ByVal sVerA As String = "2") As String
        ' With a local config using sVerA "1" and a served one using the default "2", only a.txt
        ' differs (1 to 2), so it alone is listed. b.txt has Ver 1 on both sides and stays
        ' unlisted.
        Return "<Config><Update><Version>" & sVersion & "</Version>" & sOptions &
            "<Files><File Url=""a.txt"" Ver=""" & sVerA & """ Date=""2026-12-01"" SavePath="""" SaveName="""" />" &
            "<File Url=""b.txt"" Ver=""1"" Date=""2026-11-01"" /></Files></Update></Config>"
    End Function

    Private Sub Serve(ByVal sNewConfig As String)
        ' Only a.txt has content under /files/. The first-install test adds b.txt itself, and a
        ' DownLoadUrl pointing elsewhere makes downloads fail.
        poServer.Files("/NewUpdate.cfg") = Text.Encoding.UTF8.GetBytes(sNewConfig)
        poServer.Files("/files/a.txt") = Text.Encoding.UTF8.GetBytes("new a")
    End Sub

    ''' <summary>Frm_Main shown as the program shows it: its own Load reads the configs and checks the version.</summary>
    Private Shared Sub Run(ByVal aSteps As Action(Of Frm_Main))
        ' Disposing the form after the steps means each Run goes through a fresh Load.
        Using f As New Frm_Main
            f.Show()
            aSteps(f)
        End Using
    End Sub

    Private Shared Sub ClickUpdate(ByVal f As Frm_Main)
        f.btnUpdate.PerformClick()
    End Sub

    Private Sub WaitFor(ByVal sFile As String)
        For i As Integer = 1 To 100
            ' Requires a non-empty file, because the script may create its marker before writing
            ' to it. On timeout it returns quietly, and the caller's read then fails.
            If File.Exists(psDir & sFile) AndAlso New FileInfo(psDir & sFile).Length > 0 Then Exit For
            Threading.Thread.Sleep(100)
        Next
    End Sub

    <Fact>
    Public Sub StartWithoutConfigStops()
        Run(Sub(f)
                ' No Config.cfg was written, so Load stops and leaves btnUpdate disabled.
                Assert.Equal("无法找到软件配置文件[ Config.cfg ]，升级中断。", f.lblStatus.Text)
                Assert.False(f.btnUpdate.Enabled)
            End Sub)
    End Sub

    <Fact>
    Public Sub StartFindsNewVersionAndListsChangedFiles()
        WriteConfig()
        File.WriteAllText(psDir & "Update.cfg", UpdateConfig("1.0.1", "", "1"))
        Serve(UpdateConfig("1.0.2", "<DownLoadUrl>" & poServer.BaseUrl & "files/</DownLoadUrl>"))
        Run(Sub(f)
            Assert.Equal("软件有新版发布，是否从旧版（1.0.1）升级至新版（1.0.2）?", f.lblStatus.Text)
            Assert.True(f.btnUpdate.Enabled)
            Assert.Equal(1, f.lvUpdateList.Items.Count)
            Dim it As ListViewItem = f.lvUpdateList.Items(0)
            ' The row gives the file name, the old version, the new version and the date from the
            ' served config.
            Assert.Equal({"a.txt", "1", "2", "2026-12-01"}, {it.Text, it.SubItems(1).Text, it.SubItems(2).Text, it.SubItems(3).Text})
            End Sub)
    End Sub

    <Fact>
    Public Sub StartWithEqualOrOlderServerVersionOrNoOldConfig()
        WriteConfig()
        Serve(UpdateConfig("1.0.2", ""))
        File.WriteAllText(psDir & "Update.cfg", UpdateConfig("1.0.2", ""))
        Run(Sub(f)
            Assert.Equal("检测完毕，未发现新版，无需升级。", f.lblStatus.Text)
            End Sub)
        ' Versions are compared part by part as numbers. As text, "1.0.10" would sort below
        ' "1.0.2", yet the expected message calls the local version higher.
        File.WriteAllText(psDir & "Update.cfg", UpdateConfig("1.0.10", ""))
        Run(Sub(f)
            Assert.Equal("本地安装的版本（1.0.10）高于服务器端布署的版本（1.0.2），无需升级。", f.lblStatus.Text)
            End Sub)
        ' Without Update.cfg the program counts as not installed. Both files are listed, the
        ' button turns into the install button, and the install-path controls are shown.
        File.Delete(psDir & "Update.cfg")
        Run(Sub(f)
            Assert.Equal("软件未安装，是否在线安装新版（1.0.2）?", f.lblStatus.Text)
            Assert.Equal("安  装", f.btnUpdate.Text)
            Assert.Equal(2, f.lvUpdateList.Items.Count)
            ' the install path can be chosen: its label and browse button have windows of their own
            Assert.True(f.lblInstallPath.Visible AndAlso f.lblInstallPath.IsHandleCreated)
            Assert.True(f.btnInstallPath.Visible AndAlso f.btnInstallPath.IsHandleCreated)
            End Sub)
    End Sub

    <Fact>
    Public Sub UpdateDownloadsBacksUpInstallsAndStartsPrograms()
        WriteConfig()
        File.WriteAllText(psDir & "Update.cfg", UpdateConfig("1.0.1", "", "1"))
        File.WriteAllText(psDir & "a.txt", "old a")
        Dim sNew As String = UpdateConfig("1.0.2", "<DownLoadUrl>" & poServer.BaseUrl & "files/</DownLoadUrl><ConfirmAfterUpdate>No</ConfirmAfterUpdate>" &
            "<UpdateInstallProgram Arguments=""-u"">" & psDir & "setup.sh</UpdateInstallProgram>")
        Serve(sNew)
        Run(Sub(f)
                ClickUpdate(f)
                Assert.Equal("软件更新成功！", f.lblStatus.Text)
            End Sub)
        ' The new a.txt is installed, the old one is kept under Backup, and the local version
        ' becomes 1.0.2.
        Assert.Equal("new a", File.ReadAllText(psDir & "a.txt"))
        Assert.Equal("old a", File.ReadAllText(psDir & "Backup/a.txt"))
        Assert.Equal("1.0.2", Xml.Linq.XDocument.Load(psDir & "Update.cfg").Root.Element("Update").Element("Version").Value)
        WaitFor("setup.txt")
        Assert.Equal("-u", File.ReadAllText(psDir & "setup.txt").Trim)
    End Sub

    <Fact>
    Public Sub DownloadStraightToProgramFolderWhenNotInstallingAfterDownload()
        WriteConfig()
        File.WriteAllText(psDir & "Update.cfg", UpdateConfig("1.0.1", "", "1"))
        File.WriteAllText(psDir & "a.txt", "old a")
        Serve(UpdateConfig("1.0.2", "<DownLoadUrl>" & poServer.BaseUrl & "files/</DownLoadUrl><InstallAfterDownload>No</InstallAfterDownload>"))
        ' Without a content length, the progress column must still end at FormatPercent(1, 0), the
        ' current culture's 100%.
        poServer.Chunked = True ' no content length
        Run(Sub(f)
            ClickUpdate(f)
            Assert.Equal("软件更新成功！", f.lblStatus.Text)
            Assert.Equal(FormatPercent(1, 0), f.lvUpdateList.Items(0).SubItems(4).Text)
            Assert.Equal("安装完成", f.lvUpdateList.Items(0).SubItems(5).Text)
            End Sub)
        Assert.Equal("new a", File.ReadAllText(psDir & "a.txt"))
        Assert.Equal("old a", File.ReadAllText(psDir & "Backup/a.txt"))
    End Sub

    <Fact>
    Public Sub FailedDownloadStopsTheUpdate()
        WriteConfig()
        File.WriteAllText(psDir & "Update.cfg", UpdateConfig("1.0.1", "", "1"))
        File.WriteAllText(psDir & "a.txt", "old a")
        ' Nothing is served under "missing/", so a.txt's download fails, leaving the file and the
        ' local version unchanged.
        Serve(UpdateConfig("1.0.2", "<DownLoadUrl>" & poServer.BaseUrl & "missing/</DownLoadUrl>"))
        Run(Sub(f)
            ClickUpdate(f)
            Assert.Equal("下载失败", f.lvUpdateList.Items(0).SubItems(4).Text)
            Assert.Equal("软件下载失败！", f.lblStatus.Text)
            End Sub)
        Assert.Equal("old a", File.ReadAllText(psDir & "a.txt"))
        Assert.Equal("1.0.1", Xml.Linq.XDocument.Load(psDir & "Update.cfg").Root.Element("Update").Element("Version").Value)
    End Sub

    ''' <summary>First install: the install path is chosen through the folder dialog, and the files go there.</summary>
    <Fact>
    Public Sub FirstInstallIntoTheChosenFolder()
        WriteConfig()
        Serve(UpdateConfig("1.0.2", "<DownLoadUrl>" & poServer.BaseUrl & "files/</DownLoadUrl>"))
        poServer.Files("/files/b.txt") = Text.Encoding.UTF8.GetBytes("new b")
        Directory.CreateDirectory(psDir & "target")
        Run(Sub(f)
                ' Mono's folder dialog is a form of its own: choose the folder in it and press OK
                Dim oTimer As New Timer With {.Interval = 200}
                AddHandler oTimer.Tick, Sub()
                                            Dim oDialog As Form = Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Text = "Browse For Folder")
                                            If oDialog Is Nothing Then Return
                                            oTimer.Stop()
                                            Dim oTree As Control = oDialog.Controls.OfType(Of TreeView).First
                                            ' The dialog's tree view holds its FolderBrowserDialog
                                            ' in parentDialog. Its private selectedPath is set
                                            ' before OK is pressed, so the chosen folder comes
                                            ' back to the form.
                                            Dim oFBD As Object = oTree.GetType.GetField("parentDialog", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(oTree)
                                            GetType(FolderBrowserDialog).GetField("selectedPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(oFBD, psDir & "target")
                                            oDialog.Controls.OfType(Of Button).First(Function(b) b.Text = "OK").PerformClick()
                                        End Sub
                oTimer.Start()
                f.btnInstallPath.PerformClick()
                Assert.Equal(psDir & "target", f.txtInstallPath.Text)
                ClickUpdate(f)
                Assert.Equal("软件更新成功！", f.lblStatus.Text)
            End Sub)
        ' b.txt goes into the chosen folder, while Update.cfg is still written in psDir.
        Assert.Equal("new b", File.ReadAllText(psDir & "target/b.txt"))
        Assert.Equal("1.0.2", Xml.Linq.XDocument.Load(psDir & "Update.cfg").Root.Element("Update").Element("Version").Value)
    End Sub

    ''' <summary>An error is logged, in the program folder, even when the Log folder can't be made.</summary>
    <Fact>
    Public Sub ErrorLogWithoutALogFolder()
        ' A plain file named Log sits where the Log folder would go, so that folder cannot be
        ' created.
        File.WriteAllText(psDir & "Log", "")
        Try
            Throw New IOException("disk full")
        Catch ex As IOException
            poEx.Show(ex, "f", "e", "", False)
        End Try
        ' Single requires exactly one matching log file, and it must be in psDir itself.
        Assert.Contains("错误详情: disk full", File.ReadAllText(Directory.GetFiles(psDir, "Qualanix_Update_*.Log").Single))
    End Sub

    ''' <summary>Update.exe started as its users start it, in automatic mode with a hidden window.</summary>
    <Fact>
    Public Sub AutomaticModeUpdatesWithoutAClickAndCloses()
        WriteConfig()
        File.WriteAllText(psDir & "Update.cfg", UpdateConfig("1.0.1", "", "1"))
        Serve(UpdateConfig("1.0.2", "<DownLoadUrl>" & poServer.BaseUrl & "files/</DownLoadUrl><AutoUpdate>Yes</AutoUpdate><HideForm>Yes</HideForm>"))
        Dim sBin As String = Path.Combine(Path.GetDirectoryName(New Uri(GetType(UpdaterTests).Assembly.CodeBase).LocalPath), "../../../../001_Update/src/bin/Debug")
        ' Copies the updater's build output into psDir, so the executable finds Config.cfg in its
        ' own folder.
        For Each sFile As String In Directory.GetFiles(sBin)
            File.Copy(sFile, psDir & Path.GetFileName(sFile))
        Next
        Dim psi As New ProcessStartInfo("mono", "Update.exe") With {.WorkingDirectory = psDir, .UseShellExecute = False, .RedirectStandardError = True} ' Mono reports the window closed during Load on standard error
        Using p As Process = Process.Start(psi)
            p.StandardError.ReadToEnd()
            ' Allows sixty seconds for the updater to finish and close with no clicks.
            Assert.True(p.WaitForExit(60000), "Update.exe did not close by itself")
        End Using
        Assert.Equal("new a", File.ReadAllText(psDir & "a.txt"))
        Assert.Equal("1.0.2", Xml.Linq.XDocument.Load(psDir & "Update.cfg").Root.Element("Update").Element("Version").Value)
        ' After the automatic update, main.sh must have been started with "-m 1".
        WaitFor("main.txt")
        Assert.Equal("-m 1", File.ReadAllText(psDir & "main.txt").Trim)
    End Sub
End Class
