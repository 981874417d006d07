''' <summary>
''' Holds program-wide values for the update program: the message box title that Handling uses, a
''' shared Handling instance whose class name appears in the log file name, the paths of three
''' configuration files beside the executable, and CompVersion, which decides whether one version
''' string is newer than another. The path fields call poEx.AppPath while the module initialises, so
''' the first of them computes and caches the startup folder.
''' </summary>
Module Mod_Gen

    Public psTitle As String = "华诚同创通用软件升级程序"
    ''' <summary>
    ''' With the class name "Update", errors are logged to Qualanix_Update_*.Log. This must be
    ''' declared before the path fields below, because module fields are initialised in order.
    ''' </summary>
    Public poEx As New Handling("Update")

    ''' <summary>
    ''' AppPath already ends with a separator, and these values are concatenated without FmtPath.
    ''' </summary>
    Public psConfigFile As String = poEx.AppPath & "\Config.cfg"
    Public psOldUpdateConfigFile As String = poEx.AppPath & "\Update.cfg"
    Public psNewUpdateConfigFile As String = poEx.AppPath & "\NewUpdate.cfg"


    ''' <summary>
    ''' Returns True only when sNewVersion is higher than sOldVersion, comparing the dot-separated
    ''' parts as integers from left to right.
    ''' </summary>
    Public Function CompVersion(ByVal sOldVersion As String, ByVal sNewVersion As String) As Boolean
        Try
            ' Identical strings, including two empty ones, do not count as an upgrade.
            If sOldVersion = sNewVersion Then
                Return False

            ElseIf sOldVersion = "" And sNewVersion <> "" Then
                Return True
            ElseIf sOldVersion <> "" And sNewVersion = "" Then
                Return False
            Else
                '分解就版本号
                Dim sOldVerArr() As String = sOldVersion.Split(".")
                Dim sNewVerArr() As String = sNewVersion.Split(".")

                Dim iOldUBound As Integer = sOldVerArr.GetUpperBound(0)
                Dim iNewUBound As Integer = sNewVerArr.GetUpperBound(0)

                Dim i As Integer = 0
                Dim iMinUBound As Integer = 0

                If iOldUBound < iNewUBound Then
                    iMinUBound = iOldUBound
                Else
                    iMinUBound = iNewUBound
                End If

                Dim iOldVer As Integer = 0
                Dim iNewVer As Integer = 0

                ' Only the parts that both versions have are compared. If all of them match, as
                ' with "1.2" against "1.2.1", the loop ends without a Return and the function
                ' yields False.
                For i = 0 To iMinUBound
                    iOldVer = 0
                    iNewVer = 0

                    ' A non-numeric part counts as 0, so "1.x" compares like "1.0".
                    If IsNumeric(sOldVerArr(i)) Then
                        iOldVer = Integer.Parse(sOldVerArr(i))
                    End If

                    If IsNumeric(sNewVerArr(i)) Then
                        iNewVer = Integer.Parse(sNewVerArr(i))
                    End If

                    If iOldVer < iNewVer Then
                        Return True
                    ElseIf iOldVer > iNewVer Then
                        Return False
                    End If
                Next
            End If
        Catch ex As Exception
            ' The error is logged but never shown, and the comparison then reports no newer
            ' version.
            poEx.Show(ex, System.Reflection.MethodBase.GetCurrentMethod().Name, "比较两个版本号的大小时出错", , False)
            Return False
        End Try

    End Function

End Module
