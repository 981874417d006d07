' Reports errors and messages in one of two ways, chosen once when the object is built: as HTML
' written into the current web response, or as desktop message boxes. It also appends error and
' event records to daily UTF-8 text files. AppModel sets the mode in the constructor and caches it
' in psModel. AppPath then uses that mode to find and cache the base folder, and GetLogFile and
' GetEventFile build the log file paths from it. The exception overload of Show writes the record
' through Save before it displays anything. The date, path and character helpers report their own
' failures back through Show.
Imports System.IO
Imports System.Text
Imports System.Web
Imports System.Reflection
Imports System.Windows.Forms
Public Class Handling

#Region "变量定义"
    ''' <summary>
    ''' Caption used for every message box except those from ShowMsg, which takes its own caption.
    ''' </summary>
    Private psTitle As String = "MilaRa" '消息框标题
    ''' <summary>
    ''' Part of both log file names, so each class name gets its own daily error file and event
    ''' file.
    ''' </summary>
    Private psClassName As String = "Ex" '当前所在类的名称，将用于日志文件名的生成
    ''' <summary>
    ''' Only AppModel sets this, and only to "BS" or "CS". Show and ShowMsg compare it with exactly
    ''' "BS", so any other value takes the desktop path.
    ''' </summary>
    Private psModel As String = "" '当前运行模式：BS~B/S模式,CS~C/S模式，用于判断不同模式下的提示效果或其它任务处理
    ''' <summary>
    ''' Empty until the first AppPath call, then reused for the life of the object.
    ''' </summary>
    Private psAppPath As String = "" '当前应用程序所在的路径，以"\"结尾
#End Region

#Region "构造函数"
    ''' <summary>
    ''' An empty string keeps "Ex", and so does Nothing, because VB's &lt;&gt; treats Nothing as "".
    ''' The mode is detected here so that every later call already has it.
    ''' </summary>
    Public Sub New(Optional ByVal sClassName As String = "Ex")
        If sClassName <> "" Then psClassName = sClassName
        psModel = AppModel()
    End Sub
#End Region

#Region "确认当前运行模式"
    '功能：返回当前运行模式：BS表示为B/S模式，CS表示为C/S模式
    Public Function AppModel() As String
        Dim s As String
        ' Detection runs only while psModel is empty, so it happens at most once per object.
        If psModel = "" Then
            Try
                ' Outside a web request HttpContext.Current is Nothing, so this line throws and
                ' control moves to the desktop check. The value in s only serves to trigger that
                ' test.
                s = HttpContext.Current.Request.ServerVariables("APPL_PHYSICAL_PATH") '获取虚拟目录的物理路径： E:\WebSite\,为B/S模式
                psModel = "BS"
            Catch ex As Exception
                Try
                    s = Application.StartupPath ''为C/S模式
                    psModel = "CS"
                Catch ex1 As Exception
                    ' If neither context can be read, the mode falls back to web.
                    psModel = "BS"
                End Try
            End Try
        End If
        Return psModel
    End Function
#End Region

#Region "获取应用程序所在文件夹"
    Public Function AppPath() As String
        ' Assumes psModel is already set. If it were empty, the Case Else desktop branch would be
        ' taken.
        If psAppPath = "" Then
            Select Case psModel.ToUpper
                Case "BS", "B/S", "WEB"
                    ' The extra "\" is collapsed by FmtPath, so the result always ends in exactly
                    ' one separator: "E:\WebSite\" becomes "E:\WebSite\\", then "E:\WebSite\".
                    psAppPath = FmtPath(HttpContext.Current.Request.ServerVariables("APPL_PHYSICAL_PATH") & "\")
                Case Else
                    ' Under Mono's service host (mono-service) StartupPath is the host's folder; the
                    ' service's own folder is the working folder that the host is given (-d:).
                    If IO.Path.GetFileNameWithoutExtension(Application.ExecutablePath) = "mono-service" Then
                        psAppPath = FmtPath(Environment.CurrentDirectory & "\")
                    Else
                        psAppPath = FmtPath(Application.StartupPath & "\")
                    End If
            End Select
        End If
        Return psAppPath
    End Function
#End Region

#Region "显示错误信息"
    '功能：显示错误信息
    '版本：V2.1.20140522中午
    '参数：sFunctionName-发生错误的函数名称;sErrorString-错误字符信息描述
    Public Sub Show(ByVal sFunctionName As String, ByVal sErrorString As String)
        ' This overload only displays the error and writes nothing to a log.
        Dim s As String = ""
        Try
            Select Case psModel
                Case "BS"
                    ' The block is written at the point the response has reached, so it appears
                    ' wherever the page output currently stands.
                    HttpContext.Current.Response.Write("<center>" & vbCrLf)

                    HttpContext.Current.Response.Write("<div style='width:520px;text-align:left;border:0px;color:#333;font-size:13px;'>" & vbCrLf)

                    HttpContext.Current.Response.Write("<fieldset><legend><span style='color:#f00;font-weight:bold;'>&nbsp;Error:&nbsp;</span></legend>" & vbCrLf)

                    HttpContext.Current.Response.Write("<div style='clear:both;overflow:hidden;height:20px;'></div>" & vbCrLf)

                    HttpContext.Current.Response.Write("<div>" & vbCrLf)
                    HttpContext.Current.Response.Write("<div style='float:left;width:120px;color:#09c;'>&nbsp;Function Name:</div>" & vbCrLf)
                    HttpContext.Current.Response.Write("<div style='float:left;width:360px;'>" & sFunctionName & "</div>" & vbCrLf)
                    HttpContext.Current.Response.Write("</div>" & vbCrLf)

                    HttpContext.Current.Response.Write("<div style='clear:both;overflow:hidden;height:20px;'></div>" & vbCrLf)

                    HttpContext.Current.Response.Write("<div>" & vbCrLf)
                    HttpContext.Current.Response.Write("<div style='float:left;width:120px;color:#09c;'>&nbsp;Error Message:</div>" & vbCrLf)
                    HttpContext.Current.Response.Write("<div style='float:left;width:360px;'>" & sErrorString & "</div>" & vbCrLf)
                    HttpContext.Current.Response.Write("</div>" & vbCrLf)

                    HttpContext.Current.Response.Write("<div style='clear:both;overflow:hidden;height:20px;'></div>" & vbCrLf)

                    HttpContext.Current.Response.Write("</fieldset>" & vbCrLf)

                    HttpContext.Current.Response.Write("</div>" & vbCrLf)

                    HttpContext.Current.Response.Write("</center>" & vbCrLf)

                    ' The page reloads after 5000 ms, that is 5 seconds, which sends the same
                    ' request again.
                    HttpContext.Current.Response.Write("<script type='text/javascript' language='javascript'>" & vbCrLf)
                    HttpContext.Current.Response.Write("function MyRefresh(){window.location.reload();}" & vbCrLf)
                    HttpContext.Current.Response.Write("setTimeout('MyRefresh()',5000);" & vbCrLf)
                    HttpContext.Current.Response.Write("</script>" & vbCrLf)
                Case Else
                    s = "错误信息:" & vbCrLf
                    s = s & "函数名称: " & sFunctionName & vbCrLf
                    s = s & "错误提示: " & sErrorString & vbCrLf
                    MessageBox.Show(s, psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        Catch ex As Exception
            ' A failure while displaying is itself reported in the same mode, with only its
            ' message.
            Select Case psModel
                Case "BS"
                    HttpContext.Current.Response.Write("<div>错误处理过程出错: " & ex.Message & "</div>" & vbCrLf)
                Case Else
                    MessageBox.Show("错误处理过程出错:" & vbCrLf & ex.Message, psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub
#End Region

#Region "显示错误信息并记录日志"
    '功能：显示错误信息
    '版本：V2.1.20140522下午
    '参数：oEx-错误详情对象;sFunctionName-发生错误的函数名称;sErrorString-错误字符信息描述;
    '     sMemo-可增加的额外的说明;bShowException-是否显示错误信息;bSave-是否保存到日志文件
    Public Sub Show(ByVal oEx As Exception, ByVal sFunctionName As String, ByVal sErrorString As String, Optional ByVal sMemo As String = "", Optional ByVal bShowException As Boolean = True, Optional ByVal bSave As Boolean = True)
        Dim s As String = ""
        Try
            ' Save runs before the display, so the record is written even when bShowException is
            ' False or the display fails. Save swallows its own errors, so logging never stops the
            ' display.
            If bSave Then Save(oEx, sFunctionName, sErrorString, sMemo)
            If bShowException Then

                Select Case psModel
                    ' The web block shows only the exception message. Source, stack and memo
                    ' appear only in the desktop box and in the log.
                    Case "BS"
                        HttpContext.Current.Response.Write("<center>" & vbCrLf)

                        HttpContext.Current.Response.Write("<div style='width:520px;text-align:left;border:0px;color:#333;font-size:13px;'>" & vbCrLf)

                        HttpContext.Current.Response.Write("<fieldset><legend><span style='color:#f00;font-weight:bold;'>&nbsp;Error:&nbsp;</span></legend>" & vbCrLf)

                        HttpContext.Current.Response.Write("<div style='clear:both;overflow:hidden;height:15px;'></div>" & vbCrLf)

                        HttpContext.Current.Response.Write("<div>" & vbCrLf)
                        HttpContext.Current.Response.Write("<div style='float:left;width:120px;color:#09c;'>&nbsp;Function Name:</div>" & vbCrLf)
                        HttpContext.Current.Response.Write("<div style='float:left;width:360px;'>" & sFunctionName & "</div>" & vbCrLf)
                        HttpContext.Current.Response.Write("</div>" & vbCrLf)

                        HttpContext.Current.Response.Write("<div style='clear:both;overflow:hidden;height:20px;'></div>" & vbCrLf)

                        HttpContext.Current.Response.Write("<div>" & vbCrLf)
                        HttpContext.Current.Response.Write("<div style='float:left;width:120px;color:#09c;'>&nbsp;Error Message:</div>" & vbCrLf)
                        HttpContext.Current.Response.Write("<div style='float:left;width:360px;'>" & sErrorString & "</div>" & vbCrLf)
                        HttpContext.Current.Response.Write("</div>" & vbCrLf)

                        HttpContext.Current.Response.Write("<div style='clear:both;overflow:hidden;height:20px;'></div>" & vbCrLf)

                        HttpContext.Current.Response.Write("<div>" & vbCrLf)
                        HttpContext.Current.Response.Write("<div style='float:left;width:120px;color:#09c;'>&nbsp;Error Details:</div>" & vbCrLf)
                        HttpContext.Current.Response.Write("<div style='float:left;width:360px;'>" & vbCrLf)
                        HttpContext.Current.Response.Write(oEx.Message & vbCrLf)
                        HttpContext.Current.Response.Write("</div>" & vbCrLf)
                        HttpContext.Current.Response.Write("</div>" & vbCrLf)

                        HttpContext.Current.Response.Write("<div style='clear:both;overflow:hidden;height:20px;'></div>" & vbCrLf)

                        HttpContext.Current.Response.Write("</fieldset>" & vbCrLf)

                        HttpContext.Current.Response.Write("</div>" & vbCrLf)

                        HttpContext.Current.Response.Write("</center>" & vbCrLf)

                        HttpContext.Current.Response.Write("<script type='text/javascript' language='javascript'>" & vbCrLf)
                        ' This uses a different function name from the script of the other Show
                        ' overload.
                        HttpContext.Current.Response.Write("function MyRefreshEx(){window.location.reload();}" & vbCrLf)
                        HttpContext.Current.Response.Write("setTimeout('MyRefreshEx()',5000);" & vbCrLf)
                        HttpContext.Current.Response.Write("</script>" & vbCrLf)
                    Case Else
                        s = "错误信息: " & vbCrLf
                        s = s & "函数名称: " & sFunctionName & vbCrLf
                        s = s & "错误提示: " & sErrorString & vbCrLf
                        s = s & "错误对象: " & oEx.Source & vbCrLf
                        s = s & "错误详情: " & oEx.Message.ToString().Trim() & vbCrLf
                        ' An exception object that was created but never thrown has no stack
                        ' trace; the line is then left empty.
                        s = s & "堆栈路径: " & (oEx.StackTrace & "").Trim() & vbCrLf
                        s = s & "错误备注: " & sMemo & vbCrLf
                        MessageBox.Show(s, psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            End If
        Catch ex As Exception
            ' A failure in the handling itself is shown only when the caller asked for display.
            If bShowException Then
                Select Case psModel
                    Case "BS"
                        HttpContext.Current.Response.Write("<div>错误处理过程出错: " & ex.Message & "</div>" & vbCrLf)
                    Case Else
                        MessageBox.Show("错误处理过程出错:" & vbCrLf & ex.Message, psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
                End Select
            End If
        End Try

    End Sub
#End Region

#Region "保存日志至文件"
    '功能：保存日志至文件
    '版本：V2.1.20140522下午
    Public Sub Save(ByVal oEx As Exception, ByVal sFunctionName As String, ByVal sErrorString As String, ByVal sMemo As String)
        Try
            Dim sw As StreamWriter
            Dim sFile As String = GetLogFile()
            ' The second argument, True, appends, and the file is created if it does not exist.
            sw = New StreamWriter(sFile, True, System.Text.Encoding.UTF8) ''写入记录
            Dim s As String = ""
            ' Because s already ends with vbCrLf and WriteLine adds another, consecutive records
            ' are separated by a blank line.
            s = "出错时间: " & FmtDateTime(Now) & vbCrLf
            s = s & "函数名称: " & sFunctionName & vbCrLf
            s = s & "错误提示: " & sErrorString & vbCrLf
            s = s & "错误对象: " & oEx.Source & vbCrLf
            s = s & "错误详情: " & oEx.Message.ToString().Trim() & vbCrLf
            ' For an exception that was never thrown the stack line is left empty.
            s = s & "堆栈路径: " & (oEx.StackTrace & "").Trim() & vbCrLf
            s = s & "错误备注: " & sMemo & vbCrLf
            sw.WriteLine(s)
            sw.Flush()
            sw.Close()
        Catch ex As Exception
            ''不显示保存错误出错的原因
        End Try
    End Sub

#End Region

#Region "获取当前日志文件全路径"
    '日期：2011-09-19
    '版本：2
    Private Function GetLogFile() As String
        Dim sFile As String
        Dim sLogPath As String
        Try
            Select Case psModel.ToUpper
                Case "BS", "B/S", "WEB" '部署到服务器上时
                    ' On the web the log goes under App_Data\Log\, which is created when missing.
                    ' FolderExist is called with bShowException and bSave False, so a failed create
                    ' shows nothing and is not logged (logging it would come back here).
                    sLogPath = AppPath() & "App_Data\Log\" '检测是否有此文件夹
                    If Not FolderExist(sLogPath, True, False, False) Then
                        sLogPath = AppPath() & "App_Data\"
                        If Not FolderExist(sLogPath, True, False, False) Then sLogPath = AppPath() & "App_Data\"
                    End If
                Case Else '部署到客户端的时候
                    sLogPath = AppPath() & "Log\" '检测是否有此文件夹
                    If Not FolderExist(sLogPath, True, False, False) Then sLogPath = AppPath()
            End Select

            ' There is one file per class name per day. Class "Ex" on 2014-05-22 gives
            ' "Qualanix_Ex_20140522.Log".
            sFile = sLogPath & "Qualanix_" & psClassName & "_" & FmtDate(Today, True, "YYYYMMDD") & ".Log"
        Catch ex As Exception
            ' If building the path fails, the log goes straight into the application folder, under
            ' the same file name.
            sFile = AppPath() & "Qualanix_" & psClassName & "_" & FmtDate(Today, True, "YYYYMMDD") & ".Log"
        End Try
        Return sFile
    End Function
#End Region

#Region "显示提示信息"
    '功能：显示提示信息
    '版本：V2.1.20140522中午
    '参数：sCaption-标题;sMsg-提示信息;iMsgBoxBtn-显示按钮;iMsgBoxIco-显示是图标
    Public Sub ShowMsg(ByVal sCaption As String, ByVal sMsg As String, Optional ByVal iMsgBoxBtn As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal iMsgBoxIco As MessageBoxIcon = MessageBoxIcon.Information)

        ' The button and icon arguments are used only on the desktop. The web block has no buttons
        ' and no reload script.
        Try
            Select Case psModel
                Case "BS"
                    ' Message line breaks become HTML breaks so that multi-line text keeps its
                    ' layout in the page.
                    sMsg = sMsg.Replace(vbCrLf, "<br />")

                    HttpContext.Current.Response.Write("<center>" & vbCrLf)

                    HttpContext.Current.Response.Write("<div style='width:520px;text-align:left;border:0px;color:#333;font-size:13px;'>" & vbCrLf)

                    HttpContext.Current.Response.Write("<fieldset><legend><span style='color:#f00;font-weight:bold;'>&nbsp;" & sCaption & "&nbsp;</span></legend>" & vbCrLf)

                    HttpContext.Current.Response.Write("<div style='clear:both;overflow:hidden;height:20px;'></div>" & vbCrLf)

                    HttpContext.Current.Response.Write("<div style='float:left;width:360px;'>" & sMsg & "</div>" & vbCrLf)

                    HttpContext.Current.Response.Write("<div style='clear:both;overflow:hidden;height:20px;'></div>" & vbCrLf)

                    HttpContext.Current.Response.Write("</fieldset>" & vbCrLf)

                    HttpContext.Current.Response.Write("</div>" & vbCrLf)

                    HttpContext.Current.Response.Write("</center>" & vbCrLf)
                Case Else
                    ' On the desktop the caller's caption replaces psTitle.
                    MessageBox.Show(sMsg, sCaption, iMsgBoxBtn, iMsgBoxIco)
            End Select
        Catch ex As Exception
            Select Case psModel
                Case "BS"
                    HttpContext.Current.Response.Write("<div>显示提示信息过程出错: " & ex.Message & "</div>" & vbCrLf)
                Case Else
                    MessageBox.Show("显示提示信息过程出错:" & vbCrLf & ex.Message, psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End Select
        End Try
    End Sub
#End Region

#Region "格式化日期"
    '日期：2011-09-19
    '版本：1
    Public Function FmtDate(ByVal dtDateTime As DateTime, Optional ByVal bAllowNowTime As Boolean = True, Optional ByVal sResultFmt As String = "YYYY-MM-DD", Optional ByVal bShowException As Boolean = False) As String
        Try
            Dim sYear As String = dtDateTime.Year
            Dim sMonth As String = dtDateTime.Month.ToString("00")
            Dim sDay As String = dtDateTime.Day.ToString("00")
            Dim s As String
            ' The format is uppercased, so lowercase tokens also work, but any other letters in
            ' the format are uppercased as well.
            sResultFmt = sResultFmt.ToUpper()
            s = sResultFmt.Replace("YYYY", sYear)
            ' YY must come after YYYY. Done first, it would turn "YYYY" with year 2014 into
            ' "1414". Example: "YYYYMMDD" for 2014-05-22 gives "20140522".
            s = s.Replace("YY", Right(sYear, 2))
            s = s.Replace("MM", sMonth)
            s = s.Replace("DD", sDay)
            Return s
        Catch ex As Exception
            Show(ex, MethodBase.GetCurrentMethod().Name, "格式化日期时出错", "", bShowException, True)
            Return dtDateTime.ToString()
        End Try
    End Function
    Public Function FmtDate(Optional ByVal sDateTime As String = "", Optional ByVal bAllowNowTime As Boolean = True, Optional ByVal sResultFmt As String = "YYYY-MM-DD", Optional ByVal bShowException As Boolean = False) As String
        Dim dtDateTime As DateTime

        Try
            ' Dots become dashes so that "2014.05.22" is read as "2014-05-22" and passes IsDate.
            ' Nothing as input throws here and ends in the Catch, which returns Nothing.
            sDateTime = sDateTime.Replace(".", "-").Trim()
            If IsDate(sDateTime) Then
                dtDateTime = CDate(sDateTime)
            Else
                ' Empty or unreadable input becomes the current time when allowed, so the default
                ' "" gives today's date.
                If bAllowNowTime Then
                    dtDateTime = Now()
                Else
                    ' Otherwise the trimmed, dash-converted input is returned without formatting.
                    Return sDateTime
                End If
            End If
            ' dtDateTime is a DateTime, so this call resolves to the DateTime overload.
            Return FmtDate(dtDateTime, bAllowNowTime, sResultFmt, bShowException)
        Catch ex As Exception
            Show(ex, MethodBase.GetCurrentMethod().Name, "格式化日期时出错", "", bShowException, True)
            Return sDateTime
        End Try
    End Function
#End Region

#Region "格式化日期与时间"
    ''' <summary>
    ''' Uppercasing means month and minute cannot both use MM, so minutes use NN. Hours come from
    ''' DateTime.Hour and are 24-hour.
    ''' </summary>
    Public Function FmtDateTime(ByVal dtDateTime As DateTime, Optional ByVal bAllowNowTime As Boolean = True, Optional ByVal sResultFmt As String = "YYYY-MM-DD HH:NN:SS", Optional ByVal bShowException As Boolean = False) As String
        Try
            Dim sYear As String = dtDateTime.Year
            Dim sMonth As String = dtDateTime.Month.ToString("00")
            Dim sDay As String = dtDateTime.Day.ToString("00")
            Dim sHour As String = dtDateTime.Hour.ToString("00")
            Dim sMinute As String = dtDateTime.Minute.ToString("00")
            Dim sSecond As String = dtDateTime.Second.ToString("00")
            Dim s As String
            sResultFmt = sResultFmt.ToUpper()
            s = sResultFmt.Replace("YYYY", sYear)
            s = s.Replace("YY", Right(sYear, 2))
            s = s.Replace("MM", sMonth)
            s = s.Replace("DD", sDay)

            ' Time tokens are replaced after the date tokens. Example: 2014-05-22 09:07:03 with
            ' the default format gives "2014-05-22 09:07:03".
            s = s.Replace("HH", sHour)
            s = s.Replace("NN", sMinute)
            s = s.Replace("SS", sSecond)
            Return s
        Catch ex As Exception
            Show(ex, MethodBase.GetCurrentMethod().Name, "格式化日期与时间时出错", "", bShowException, True)
            Return dtDateTime.ToString()
        End Try
    End Function
    Public Function FmtDateTime(Optional ByVal sDateTime As String = "", Optional ByVal bAllowNowTime As Boolean = True, Optional ByVal sResultFmt As String = "YYYY-MM-DD HH:NN:SS", Optional ByVal bShowException As Boolean = False) As String
        Dim dtDateTime As DateTime
        Try
            ' Same parsing rules as the string overload of FmtDate: dots become dashes, and
            ' unreadable input becomes now or is returned as given.
            sDateTime = sDateTime.Replace(".", "-").Trim()
            If IsDate(sDateTime) Then
                dtDateTime = CDate(sDateTime)
            Else
                If bAllowNowTime Then
                    dtDateTime = Now()
                Else
                    Return sDateTime
                End If
            End If
            Return FmtDateTime(dtDateTime, bAllowNowTime, sResultFmt, bShowException)
        Catch ex As Exception
            Show(ex, MethodBase.GetCurrentMethod().Name, "格式化日期与时间时出错", "", bShowException, True)
            Return sDateTime
        End Try
    End Function
#End Region

#Region "格式化文件路径"
    '日期：2011-09-19
    '版本：1
    Public Function FmtPath(ByVal sPath As String, Optional ByVal sLinkSign As String = "\", Optional ByVal bShowException As Boolean = False) As String
        Try
            ' Forward slashes become backslashes first, so the collapsing below handles mixed
            ' input. Example: "C:/a//b\\c" becomes "C:\a\b\c".
            sPath = sPath.Replace("/", "\")
            ' A leading "\\" of a network path is kept.
            Dim sHead As String = If(sPath.StartsWith("\\"), "\", "")
            ' One Replace pass is not enough for odd runs: "\\\" becomes "\\" after one pass and
            ' "\" after the second.
            Do While sPath.IndexOf("\\") >= 0
                sPath = sPath.Replace("\\", "\")
            Loop
            ' Example: "\\srv\\share" is collapsed to "\srv\share", and the kept head gives back
            ' "\\srv\share".
            sPath = sHead & sPath
            ' Separators become sLinkSign only after collapsing, so passing "/" gives "C:/a/b/c".
            ' A path with no drive letter (Unix) keeps "/", since a leading "\\" would make it a network path.
            If IO.Path.DirectorySeparatorChar = "/"c Then sLinkSign = "/"
            sPath = sPath.Replace("\", sLinkSign)
            Return sPath
        Catch ex As Exception
            Show(ex, MethodBase.GetCurrentMethod().Name, "格式化文件路径时出错", "", bShowException, True)
            ' On failure the path is returned as far as it had been processed.
            Return sPath
        End Try
    End Function
#End Region

#Region "检测文件是否存在"
    '日期：2011-09-19
    '版本：1
    Public Function FileExist(ByVal sFile As String, Optional ByVal bShowException As Boolean = False) As Boolean
        Try
            ' The set is * ? < > | and the double quote. A name containing any of them is reported
            ' as absent without touching the file system.
            If IsIncludeAnyChars(sFile, "*?<>|""") Then
                Return False
            End If
            sFile = FmtPath(sFile)
            If File.Exists(sFile) Then
                Return True
            End If
        Catch ex As Exception
            Show(ex, MethodBase.GetCurrentMethod().Name, "检测文件是否存在时出错", "", bShowException, True)
        End Try
        ' False covers a missing file, a rejected character and any error.
        Return False
    End Function
#End Region

#Region "检测文件夹是否存在"
    '日期：2013 - 08 - 14
    '版本：1;Create File
    '版本2：修订- 检测为真时，直接return结束函数
    Public Function FolderExist(ByVal sPath As String, Optional ByVal bCreate As Boolean = False, Optional ByVal bShowException As Boolean = True, Optional ByVal bSave As Boolean = True) As Boolean
        Try
            ' The same character check as FileExist runs here, before any directory call.
            If IsIncludeAnyChars(sPath, "*?<>|""") Then
                Return False
            End If
            sPath = FmtPath(sPath)
            If System.IO.Directory.Exists(sPath) Then
                Return True
            Else
                If bCreate Then
                    Try
                        ' CreateDirectory also creates any missing parent folders, so a single
                        ' call builds App_Data\Log\ as well.
                        System.IO.Directory.CreateDirectory(sPath)
                        Return True
                    Catch ex As Exception
                        ' bSave is passed through, so callers inside the logging path can stop
                        ' this failure from being logged.
                        Show(ex, MethodBase.GetCurrentMethod().Name, "您所在的用户没有权限创建文件夹或其它错误导至不能创建文件夹", "", bShowException, bSave)
                        Return False
                    End Try
                Else
                    Return False
                End If
            End If
        Catch ex As Exception
            Show(ex, MethodBase.GetCurrentMethod().Name, "检测文件夹是否存在时出错", "", bShowException, bSave)
            Return False
        End Try
    End Function
#End Region

#Region "判断指定字符串中是否存在给定的字符"
    '功能：判断指定字符串中，是否存在给定字符中的任一字符
    '参数：sStr-指定字符串;sIncludeStr-给定的字符
    Private Function IsIncludeAnyChars(ByVal sStr As String, ByVal sIncludeStr As String, Optional ByVal bShowException As Boolean = False) As Boolean
        Dim i As Integer
        Try
            ' Nothing counts as "" under VB's = operator, so Nothing in either argument gives
            ' False.
            If sStr = "" Or sIncludeStr = "" Then
                Return False
            End If
            For i = 0 To sIncludeStr.Length - 1
                ' Each character of sIncludeStr is tested in turn, and the first one found in sStr
                ' ends the check with True.
                If sStr.IndexOf(sIncludeStr.Substring(i, 1), 0) >= 0 Then Return True

            Next
            Return False
        Catch ex As Exception
            Show(ex, MethodBase.GetCurrentMethod().Name, "检测字符串中是否包含指定字符中的任一字符时出错", "", bShowException, True)
            Return False
        End Try
    End Function
#End Region

#Region "保存系统事件至文件"
    '功能：保存系统事件至文件
    '版本：V2.1.20140522下午
    Public Sub SaveEvent(ByVal sContents As String, Optional ByVal sMemo As String = "")
        ' Event records go to their own daily file, QualanixEvent_<class>_<yyyymmdd>.Log, in the
        ' same folder as the error log. Failures are swallowed the same way as in Save.
        Try
            Dim sw As StreamWriter
            Dim sFile As String = GetEventFile()
            sw = New StreamWriter(sFile, True, System.Text.Encoding.UTF8) ''写入记录
            Dim s As String = ""
            ' The layout matches Save: a timestamp in "YYYY-MM-DD HH:NN:SS" and a blank line
            ' between records.
            s = "事件时间: " & FmtDateTime(Now) & vbCrLf
            s = s & "事件内容: " & sContents & vbCrLf
            s = s & "事件备注: " & sMemo & vbCrLf
            sw.WriteLine(s)
            sw.Flush()
            sw.Close()
        Catch ex As Exception
            ''不显示保存错误出错的原因
        End Try
    End Sub
#End Region

#Region "获取当前系统事件文件全路径"
    ''' <summary>
    ''' This mirrors GetLogFile, but passes only bShowException to FolderExist. bSave therefore
    ''' stays True, and a failure to create the folder is written to the error log.
    ''' </summary>
    Private Function GetEventFile() As String
        Dim sFile As String
        Dim sLogPath As String
        Try
            Select Case psModel.ToUpper
                Case "BS", "B/S", "WEB" '部署到服务器上时
                    sLogPath = AppPath() & "App_Data\Log\" '检测是否有此文件夹
                    If Not FolderExist(sLogPath, True, False) Then
                        sLogPath = AppPath() & "App_Data\"
                        If Not FolderExist(sLogPath, True, False) Then sLogPath = AppPath() & "App_Data\"
                    End If
                Case Else '部署到客户端的时候
                    sLogPath = AppPath() & "Log\" '检测是否有此文件夹
                    If Not FolderExist(sLogPath, True, False) Then sLogPath = AppPath()
            End Select

            ' The name pattern matches the error log except for its prefix, so for class "Ex" on
            ' 2014-05-22 it also ends in "_Ex_20140522.Log".
            sFile = sLogPath & "QualanixEvent_" & psClassName & "_" & FmtDate(Today, True, "YYYYMMDD") & ".Log"
        Catch ex As Exception
            sFile = AppPath() & "QualanixEvent_" & psClassName & "_" & FmtDate(Today, True, "YYYYMMDD") & ".Log"
        End Try
        Return sFile
    End Function
#End Region

End Class
