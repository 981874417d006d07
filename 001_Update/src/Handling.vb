''' <summary>
''' Shows error messages and writes error logs, and provides small date, path and existence helpers.
''' The exception overload of Show passes the details to Save first. Save appends them to a daily
''' UTF-8 log file that GetLogFile finds under a Log folder beside the executable, creating that
''' folder through FolderExist, with the executable's folder as a fallback. The helpers catch their
''' own exceptions and report them through Show, which by default logs without a message box, and
''' then return a fallback value instead of throwing. AppPath caches the startup folder in
''' psAppPath, so every later call reuses the first result.
''' </summary>
Friend Class Handling
    '定义模块级变量

    Dim psClassName As String = "Ex"
    ''' <summary>
    ''' Stays empty until the first AppPath call fills it; AppPath treats an empty value as not yet
    ''' computed.
    ''' </summary>
    Dim psAppPath As String = ""

    Public Sub New(Optional ByVal sClassName As String = "Ex")
        ' An empty argument keeps the "Ex" default, so the log file name always has a class part.
        If sClassName <> "" Then psClassName = sClassName
    End Sub

    '--------------------------------------------------------------------------
    '函数功能：获取程序自身目录
    '修改日期：无

    Public Function AppPath() As String
        ' A "\" is appended before FmtPath so the cached path always ends in a separator. FmtPath
        ' collapses the doubled one when StartupPath already ends in "\", as a drive root such as
        ' C:\ does.
        If psAppPath = "" Then
            psAppPath = FmtPath(Application.StartupPath & "\")
        End If
        Return psAppPath
    End Function

    '--------------------------------------------------------------------------
    '函数功能：显示错误信息
    '参数说明：sFunctionName(出错函数名称)
    '         sErrorString(错误提示)
    '修改日期：没有修改

    Public Sub Show(ByVal sFunctionName As String, ByVal sErrorString As String)
        Dim sMsg As String = ""
        Try
            sMsg = "错误信息:" & vbNewLine
            sMsg = sMsg & "函数名称: " & sFunctionName & vbNewLine
            sMsg = sMsg & "错误提示: " & sErrorString & vbNewLine

            ' The title comes from psTitle in Mod_Gen. This overload only displays the message and
            ' writes nothing to the log.
            MessageBox.Show(sMsg, psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        Catch ex As Exception
            ' If building or showing the message throws, a second, shorter box reports that error
            ' instead.
            MessageBox.Show("错误处理过程出错:" & vbNewLine & ex.Message, psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '--------------------------------------------------------------------------
    '函数功能：显示并记录错误信息
    '参数说明：oEx(具有完整信息的错误对象)
    '         sFunctionName(接收错误的函数名称)
    '         sErrorString(错误提示)
    '         sMemo(错误备注)
    '         bShowException(true显示具体错误，false不显示，只显示sErrorString中的信息，默认显示)
    '修改日期：2010-06-09
    '修改原因：添加了调用Handling.Save保存出错信息的方法。

    Public Sub Show(ByVal oEx As Exception, ByVal sFunctionName As String, ByVal sErrorString As String, Optional ByVal sMemo As String = "", Optional ByVal bShowException As Boolean = True, Optional ByVal bSave As Boolean = True)
        Dim sMsg As String = ""
        Try

            ' The log entry is written before any display, so it is kept even when the box is
            ' suppressed or fails. FolderExist passes bSave through, and GetLogFile sets it to
            ' False, so a failure while locating the log file does not come back into Save.
            If bSave = True Then Save(oEx, sFunctionName, sErrorString, sMemo)

            If bShowException = True Then
                sMsg = "错误信息: " & vbNewLine
                sMsg = sMsg & "函数名称: " & sFunctionName & vbNewLine
                sMsg = sMsg & "错误提示: " & sErrorString & vbNewLine
                sMsg = sMsg & "错误对象: " & oEx.Source & vbNewLine
                sMsg = sMsg & "错误详情: " & oEx.Message.ToString.Trim & vbNewLine
                ' StackTrace is Nothing for an exception that was never thrown. Concatenating ""
                ' turns it into an empty string, so Trim does not fail.
                sMsg = sMsg & "堆栈路径: " & (oEx.StackTrace & "").Trim & vbNewLine
                sMsg = sMsg & "错误备注: " & sMemo & vbNewLine

                MessageBox.Show(sMsg, psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        Catch ex As Exception
            ' With bShowException False, the method stays silent even when its own handling fails,
            ' so the helpers' default calls never raise a box.
            If bShowException = True Then
                MessageBox.Show("错误处理过程出错:" & vbNewLine & ex.Message, psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
            End If
        End Try
    End Sub

    '--------------------------------------------------------------------------
    '函数功能：记录程序运行出错信息
    '参数说明：oEx(具有完整信息的错误对象)
    '         sFunctionName(接收错误的函数名称)
    '         sErrorString(错误提示)
    '修改日期：无

    Public Sub Save(ByVal oEx As Exception, ByVal sFunctionName As String, ByVal sErrorString As String, ByVal sMemo As String)

        ' Any failure to open or write the log is swallowed, so Save never raises an error to its
        ' caller and never shows a message.
        Try
            '定义局部变量
            Dim swData As IO.StreamWriter
            ' GetLogFile may create the Log folder as a side effect.
            Dim sLogFile As String = GetLogFile()
            Dim sLogString As String = ""

            ' Append mode adds to the day's file and creates it if it does not exist yet.
            swData = New IO.StreamWriter(sLogFile, True, System.Text.Encoding.UTF8)

            sLogString = "出错时间: " & FmtDateTime(Now) & vbNewLine
            sLogString = sLogString & "函数名称: " & sFunctionName & vbNewLine
            sLogString = sLogString & "错误提示: " & sErrorString & vbNewLine
            sLogString = sLogString & "错误对象: " & oEx.Source & vbNewLine
            sLogString = sLogString & "错误详情: " & oEx.Message.ToString.Trim & vbNewLine
            sLogString = sLogString & "堆栈路径: " & (oEx.StackTrace & "").Trim & vbNewLine
            sLogString = sLogString & "错误备注: " & sMemo & vbNewLine

            ' The text already ends with a newline, so WriteLine leaves a blank line between
            ' entries.
            swData.WriteLine(sLogString)
            swData.Flush()
            swData.Close()

        Catch ex As Exception

        End Try
    End Sub

    Private Function GetLogFile() As String
        Dim sLogFile As String
        Dim sPath As String
        Try
            sPath = AppPath() & "Log\"

            ' FolderExist is asked to create the folder with no message box and with bSave False.
            ' A creation failure therefore only returns False and falls back to the executable's
            ' folder, instead of re-entering Save.
            If FolderExist(sPath, True, False, False) = False Then
                sPath = AppPath()
            End If

            ' There is one file per class name and day, for example Log\Qualanix_Update_ followed
            ' by eight date digits and ".Log".
            sLogFile = sPath & "Qualanix_" & psClassName & "_" & FmtDate(Today, True, "YYYYMMDD") & ".Log"
        Catch ex As Exception
            ' If anything above throws, the executable's folder is used with the same file name.
            sLogFile = AppPath() & "Qualanix_" & psClassName & "_" & FmtDate(Today, True, "YYYYMMDD") & ".Log"
        End Try

        Return sLogFile
    End Function

    '-------------------------------------------------------------------------------
    '函数功能: 显示信息
    '参数说明: sCaption(标题)
    '         sMsg(提示信息)
    '修改日期: 无

    Public Sub ShowMsg(ByVal sCaption As String, ByVal sMsg As String, Optional ByVal iMsgBoxBtn As MessageBoxButtons = MessageBoxButtons.OK, Optional ByVal iMsgBoxIco As MessageBoxIcon = MessageBoxIcon.Information)

        Try
            ' A plain wrapper in which the caller chooses caption, buttons and icon. The
            ' DialogResult is discarded, so the button that was pressed cannot be read back.
            MessageBox.Show(sMsg, sCaption, iMsgBoxBtn, iMsgBoxIco)
        Catch ex As Exception
            MessageBox.Show("显示提示信息过程出错:" & vbNewLine & ex.Message, psTitle, MessageBoxButtons.OK, MessageBoxIcon.Error)
        End Try
    End Sub

    '--------------------------------------------------------------------------
    '函数功能: 格式化日期
    '参数说明：dtDateTime(需要格式化的日期)
    '         bAllowNowTime(允许为空的日期转换为服务器当前日期)
    '         sResultFmt(格式化的输出样式，默认YYYY-MM-DD)
    '         bShowException(是否显示异常错误信息)
    '返回参数: 格式化后的日期字符串
    '修改日期: 2008-08-20
    '修改说明: 改进了传入带".",未传入参数时出错的问题，不管输入多少种格式，一概返回一种格式

    Public Function FmtDate(ByVal dtDateTime As Date, Optional ByVal bAllowNowTime As Boolean = True, Optional ByVal sResultFmt As String = "YYYY-MM-DD", Optional ByVal bShowException As Boolean = False) As String
        Dim sYYYY As String, sYY As String, sMM As String, sDD As String, sTemp As String

        Try
            '获取转换后的年份并分解年份
            sYYYY = dtDateTime.Year
            ' Right on the year string takes its last two digits; for example, 2024 gives "24".
            sYY = Microsoft.VisualBasic.Right(sYYYY, 2)

            '获取转换后的月份
            sMM = dtDateTime.Month.ToString("00")

            '获取转换后的日
            sDD = dtDateTime.Day.ToString("00")

            ' Upper-casing makes the tokens case-insensitive, so "yyyymmdd" works. It also
            ' upper-cases any literal letters in the format.
            sResultFmt = sResultFmt.ToUpper

            ' YYYY must be replaced before YY, or it would become two copies of the short year,
            ' such as "2424". Inserted digits cannot match later tokens, so the default format on
            ' 7 March 2024 gives "2024-03-07".
            sTemp = sResultFmt.Replace("YYYY", sYYYY)
            sTemp = sTemp.Replace("YY", sYY)
            sTemp = sTemp.Replace("MM", sMM)
            sTemp = sTemp.Replace("DD", sDD)

            Return sTemp

        Catch ex As Exception
            ' The error is logged, and a box appears only when bShowException is True. The
            ' fallback uses the current culture's default ToString format.
            Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "格式化日期时出错", , bShowException)
            Return dtDateTime.ToString

        End Try
    End Function

    Public Function FmtDate(Optional ByVal sDateTime As String = "", Optional ByVal bAllowNowTime As Boolean = True, Optional ByVal sResultFmt As String = "YYYY-MM-DD", Optional ByVal bShowException As Boolean = False) As String
        Try
            ' Dots become dashes, so input such as "2024.3.7" reaches IsDate as "2024-3-7".
            sDateTime = sDateTime.Replace(".", "-").Trim
            Dim dtDt As DateTime

            ' Input that IsDate rejects becomes the current date and time when bAllowNowTime is
            ' True. Otherwise the cleaned input is returned unformatted.
            If IsDate(sDateTime) Then
                dtDt = CDate(sDateTime)
            ElseIf bAllowNowTime Then
                dtDt = Now()
            Else
                Return sDateTime
            End If

            ' Formatting is delegated to the Date overload above.
            Return FmtDate(dtDt, bAllowNowTime, sResultFmt, bShowException)
        Catch ex As Exception
            Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "格式化日期时出错", , bShowException)
            Return sDateTime

        End Try
    End Function

    '--------------------------------------------------------------------------
    '函数功能: 格式化日期与时间
    '参数说明：dtDateTime(需要格式化的日期与时间)
    '          bAllowNowTime(允许为空的日期转换为服务器当前日期)
    '         sResultFmt(格式化的输出样式，默认YYYY_MM_DD HH:NN:SS)
    '         bShowException(是否显示异常错误信息)
    '修改日期: 2008-08-20
    '修改说明: 改进了传入带".",未传入参数时出错的问题，不管输入多少种格式，一概返回一种格式

    Public Function FmtDateTime(ByVal dtDateTime As Date, Optional ByVal bAllowNowTime As Boolean = True, Optional ByVal sResultFmt As String = "YYYY-MM-DD HH:NN:SS", Optional ByVal bShowException As Boolean = False) As String
        Dim sYYYY As String, sYY As String, sMM As String, sDD As String
        Dim sTemp As String, sHH As String, sNN As String, sSS As String

        Try
            '获取转换后的年份并分解年份
            sYYYY = dtDateTime.Year
            sYY = Microsoft.VisualBasic.Right(sYYYY, 2)

            '获取转换后的月份
            sMM = dtDateTime.Month.ToString("00")

            '获取转换后的日
            sDD = dtDateTime.Day.ToString("00")

            sHH = dtDateTime.Hour.ToString("00")
            sNN = dtDateTime.Minute.ToString("00")
            sSS = dtDateTime.Second.ToString("00")

            ' Minutes use NN because MM is already taken by the month. For example, 7 March 2024
            ' 09:05:30 with the default format gives "2024-03-07 09:05:30".
            sResultFmt = sResultFmt.ToUpper

            sTemp = sResultFmt.Replace("YYYY", sYYYY)
            sTemp = sTemp.Replace("YY", sYY)
            sTemp = sTemp.Replace("MM", sMM)
            sTemp = sTemp.Replace("DD", sDD)
            sTemp = sTemp.Replace("HH", sHH)
            sTemp = sTemp.Replace("NN", sNN)
            sTemp = sTemp.Replace("SS", sSS)

            Return sTemp

        Catch ex As Exception
            Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "格式化日期与时间时出错", , bShowException)
            Return dtDateTime.ToString

        End Try
    End Function

    Public Function FmtDateTime(Optional ByVal sDateTime As String = "", Optional ByVal bAllowNowTime As Boolean = True, Optional ByVal sResultFmt As String = "YYYY-MM-DD HH:NN:SS", Optional ByVal bShowException As Boolean = False) As String

        Try
            Dim dtDt As New DateTime
            ' The parsing follows the string overload of FmtDate: dots become dashes, and when
            ' IsDate fails the result is either the current time or the cleaned input.
            sDateTime = sDateTime.Replace(".", "-").Trim

            If IsDate(sDateTime) Then
                dtDt = CDate(sDateTime)
            ElseIf bAllowNowTime Then
                dtDt = Now()
            Else
                Return sDateTime
            End If

            ' Formatting is delegated to the Date overload above.
            Return FmtDateTime(dtDt, bAllowNowTime, sResultFmt, bShowException)
        Catch ex As Exception
            Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "格式化日期与时间时出错", , bShowException)
            Return sDateTime
        End Try
    End Function


    '--------------------------------------------------------------------------
    '函数功能：转换路径格式
    '参数说明：sPath(需要转换的路径)
    '         sLinkSign(转换的连接符)
    '         bShowException(是否显示异常错误信息)
    '修改日期：2009-08-22
    '修改内容：添加了删除路径中多余的"\"或"/"的功能

    Public Function FmtPath(ByVal sPath As String, Optional ByVal sLinkSign As String = "\", Optional ByVal bShowException As Boolean = False) As String
        ' Assigning the input first makes it the result if the Try block exits before FmtPath is
        ' set again.
        FmtPath = sPath

        Try
            ' Both separator kinds become backslashes first, so mixed input such as "C:/a\\b//c"
            ' ends as "C:\a\b\c" after the collapse loop.
            sPath = sPath.Replace("/", "\")

            ' A single Replace pass is not enough. "\\\\" becomes "\\" after one pass, so the loop
            ' runs until no double remains. A leading "\\" of a network path is kept.
            Dim sHead As String = If(sPath.StartsWith("\\"), "\", "")
            Do While sPath.IndexOf("\\") >= 0
                sPath = sPath.Replace("\\", "\")
            Loop
            sPath = sHead & sPath

            ' The link sign is applied last, so a "/" link sign produces forward slashes that are
            ' not collapsed again.
            ' A path with no drive letter (Unix) keeps "/", since a leading "\\" would make it a network path.
            If IO.Path.DirectorySeparatorChar = "/"c Then sLinkSign = "/"
            FmtPath = sPath.Replace("\", sLinkSign)

        Catch ex As Exception
            Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "格式化文件路径时出错", , bShowException)

            ' On error, the path is returned as far as it had been normalised.
            Return sPath
        End Try

    End Function

    '--------------------------------------------------------------------------
    '函数功能：检测文件是否存在
    '参数说明：sFile(存储于含有文件路径的文件名)
    '         bShowException(是否显示异常错误信息)

    Public Function FileExist(ByVal sFile As String, Optional ByVal bShowException As Boolean = False) As Boolean
        Try
            '不能含有任何通配符
            If Me.IsIncludeAnyChars(sFile, "*?<>|""") Then
                Return False
            End If

            '强制指定路径
            sFile = FmtPath(sFile)
            ' A missing file falls through to End Function, which returns the Boolean default,
            ' False.
            If IO.File.Exists(sFile) Then
                Return True
            End If

        Catch ex As Exception
            Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "检测文件是否存在时出错", , bShowException)
            Return False

        End Try

    End Function

    '--------------------------------------------------------------------------
    '函数功能：检测文件夹是否存在
    '参数说明：sPath(存储文件的文件夹路径)
    '         bCreate(是否创建不存在的文件夹)
    '         bShowException(是否显示异常错误信息)

    Public Function FolderExist(ByVal sPath As String, Optional ByVal bCreate As Boolean = False, Optional ByVal bShowException As Boolean = True, Optional ByVal bSave As Boolean = True) As Boolean
        ' Unlike the other helpers, this one shows exceptions by default. Callers that must stay
        ' quiet pass bShowException False.
        Try
            '不能含有任何通配符
            If Me.IsIncludeAnyChars(sPath, "*?<>|""") Then
                Return False
            End If

            '强制指定路径
            sPath = FmtPath(sPath)
            If IO.Directory.Exists(sPath) Then
                Return True
            End If

            If bCreate = True Then
                Try
                    ' CreateDirectory also creates any missing parent folders. Its own Catch
                    ' reports a separate message pointing to permissions.
                    IO.Directory.CreateDirectory(sPath)
                    Return True
                Catch ex As Exception
                    Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "您所在的用户没有权限创建文件夹或其它错误导至不能创建文件夹", , bShowException, bSave)
                    Return False
                End Try
            Else
                ' When the folder is missing and creation is not requested, the result is simply
                ' False.
                Return False
            End If

        Catch ex As Exception
            Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "检测文件夹是否存在时出错", , bShowException, bSave)
            Return False

        End Try

    End Function

    '--------------------------------------------------------------------------
    '函数功能：检测字符串中是否包含指定字符中的任一字符
    '参数说明：sStr(需要检测的字符串)
    '         sIncludeStr(包含的字符)
    '修改日期：2014-02-13

    Private Function IsIncludeAnyChars(ByVal sStr As String, ByVal sIncludeStr As String, Optional ByVal bShowException As Boolean = False) As Boolean

        Try
            ' An empty value on either side counts as no match.
            If sStr = "" Or sIncludeStr = "" Then Return False

            For i As Integer = 0 To sIncludeStr.Length - 1
                ' Each character of sIncludeStr is searched for separately, and the first hit ends
                ' the scan. For example, "a?b" matches on "?".
                If sStr.IndexOf(sIncludeStr.Substring(i, 1), 0) >= 0 Then
                    Return True
                End If
            Next

            Return False

        Catch ex As Exception
            Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "检测字符串中是否包含指定字符中的任一字符时出错", , bShowException)
            Return False

        End Try
    End Function

End Class
