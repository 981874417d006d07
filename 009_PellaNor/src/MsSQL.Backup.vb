Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Odbc

Partial Public Class MsSQL

#Region "===== Database Backup On The Server ====="
    '==============================================================================================
    'FUNCTION
    '  @brief         Back up the database on the server (T-SQL BACKUP DATABASE), mapping a network
    '                 share on the server through xp_cmdshell first when one is given
    '==============================================================================================
    Public Function DataBaseBackup(ByRef oConn As SqlConnection, ByVal sDatabaseName As String, ByVal sBackupPath As String, ByVal sBackupName As String _
                                   , ByVal sMappedDrive As String, ByVal sMappedPath As String, ByVal sShareUserID As String, ByVal sShareUserPwd As String _
                                   , ByVal bCheckSum As Boolean, ByVal bDifferential As Boolean, ByVal bCompression As Boolean, ByVal bOverWrite As Boolean _
                                   , Optional ByVal bShowException As Boolean = True) As Boolean
        ' Each overload wraps the connection in a new command of its own provider, so all three
        ' share one body.
        Return DataBaseBackupA(New SqlCommand With {.Connection = oConn}, sDatabaseName, sBackupPath, sBackupName, sMappedDrive, sMappedPath _
                               , sShareUserID, sShareUserPwd, bCheckSum, bDifferential, bCompression, bOverWrite, bShowException)
    End Function
    Public Function DataBaseBackup(ByRef oConn As OleDbConnection, ByVal sDatabaseName As String, ByVal sBackupPath As String, ByVal sBackupName As String _
                                   , ByVal sMappedDrive As String, ByVal sMappedPath As String, ByVal sShareUserID As String, ByVal sShareUserPwd As String _
                                   , ByVal bCheckSum As Boolean, ByVal bDifferential As Boolean, ByVal bCompression As Boolean, ByVal bOverWrite As Boolean _
                                   , Optional ByVal bShowException As Boolean = True) As Boolean
        Return DataBaseBackupA(New OleDbCommand With {.Connection = oConn}, sDatabaseName, sBackupPath, sBackupName, sMappedDrive, sMappedPath _
                               , sShareUserID, sShareUserPwd, bCheckSum, bDifferential, bCompression, bOverWrite, bShowException)
    End Function
    Public Function DataBaseBackup(ByRef oConn As OdbcConnection, ByVal sDatabaseName As String, ByVal sBackupPath As String, ByVal sBackupName As String _
                                   , ByVal sMappedDrive As String, ByVal sMappedPath As String, ByVal sShareUserID As String, ByVal sShareUserPwd As String _
                                   , ByVal bCheckSum As Boolean, ByVal bDifferential As Boolean, ByVal bCompression As Boolean, ByVal bOverWrite As Boolean _
                                   , Optional ByVal bShowException As Boolean = True) As Boolean
        Return DataBaseBackupA(New OdbcCommand With {.Connection = oConn}, sDatabaseName, sBackupPath, sBackupName, sMappedDrive, sMappedPath _
                               , sShareUserID, sShareUserPwd, bCheckSum, bDifferential, bCompression, bOverWrite, bShowException)
    End Function

    ''' <summary>
    ''' The work of the three overloads on any of the three command kinds (passed as Object, so that
    ''' SP_Configure and XP_CmdShell pick their overload for it). SqlClient names its parameters,
    ''' OleDb and ODBC take them in order through "?".
    ''' </summary>
    Private Function DataBaseBackupA(ByVal oCmd As Object, ByVal sDatabaseName As String, ByVal sBackupPath As String, ByVal sBackupName As String _
                                     , ByVal sMappedDrive As String, ByVal sMappedPath As String, ByVal sShareUserID As String, ByVal sShareUserPwd As String _
                                     , ByVal bCheckSum As Boolean, ByVal bDifferential As Boolean, ByVal bCompression As Boolean, ByVal bOverWrite As Boolean _
                                     , ByVal bShowException As Boolean) As Boolean
        ' bMapped is set only after net use has been sent, so the Finally unmaps only what this
        ' call mapped. XP_CmdShellA handles its own errors, so bMapped is set even when net use
        ' failed on the server.
        Dim bMapped As Boolean = False
        Try
            ' VB's = treats Nothing as "", so a missing database name or path is refused here too.
            If sDatabaseName = "" Or sBackupPath = "" Then
                If bShowException Then poEx.ShowMsg(psTitle, "请指定完整的数据库备份路径及名称！", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                Return False
            End If
            '-- 在服务器上映射网络驱动器 ------------------------------------------------------------
            If sMappedDrive <> "" And sMappedPath <> "" Then
                ' Only the letter is kept: "Z:" or "Z:\" becomes "Z". A non-letter throws into the
                ' Catch while nothing is mapped yet.
                sMappedDrive = sMappedDrive.Substring(0, 1)
                If Not Char.IsLetter(sMappedDrive, 0) Then Throw New ArgumentException("sMappedDrive")
                ' "show advanced options" is set before "xp_cmdshell", because SQL Server only
                ' lets xp_cmdshell be changed once advanced options are shown.
                If SP_Configure(oCmd, "xp_cmdshell", bShowException) <> "1" Then
                    SP_Configure(oCmd, "show advanced options", bShowException) = "1"
                    SP_Configure(oCmd, "xp_cmdshell", bShowException) = "1"
                End If
                ' Quotes are stripped from each value so that none can end its quoting. Drive Z,
                ' share path P, password W and user U give: net use Z: "P" "W" /user:"U".
                Dim sCMD As String = "net use " & sMappedDrive & ": """ & sMappedPath.Replace("""", "") & """"
                If sShareUserPwd <> "" Then sCMD &= " """ & sShareUserPwd.Replace("""", "") & """"
                If sShareUserID <> "" Then sCMD &= " /user:""" & sShareUserID.Replace("""", "") & """"
                XP_CmdShell(oCmd, sCMD, bShowException)
                bMapped = True
            End If
            '-- 默认的备份文件名：数据库名_时间.bak -------------------------------------------------
            If sBackupName = "" Then
                ' The name is built from the database name and the current time, so each run
                ' without a name writes a new file.
                sBackupName = sDatabaseName & "_" & poEx.FmtDateTime(Now, True, "YYYYMMDD_HHNNSS", False) & ".bak"
            End If
            ' BACKUP runs on the server, so this path is on the server's disks; a drive mapped
            ' above can be used in sBackupPath.
            Dim sBackupFullPath As String = poEx.FmtPath(sBackupPath & "\" & sBackupName, "\", False)
            '-- 执行备份 ----------------------------------------------------------------------------
            Dim sWith As String = If(bOverWrite, "INIT", "NOINIT")
            If bCheckSum Then sWith &= ", CHECKSUM"
            If bDifferential Then sWith &= ", DIFFERENTIAL"
            If bCompression Then sWith &= ", COMPRESSION"
            ' The same command was used by the calls above; clearing drops any parameter they
            ' left.
            oCmd.Parameters.Clear()
            If TypeOf oCmd Is SqlCommand Then
                ' BACKUP DATABASE accepts variables for both the database name and the disk, so
                ' neither is spliced into the text; only the WITH options are.
                oCmd.CommandText = "BACKUP DATABASE @DatabaseName TO DISK = @BackupFile WITH " & sWith
            Else
                oCmd.CommandText = "BACKUP DATABASE ? TO DISK = ? WITH " & sWith
            End If
            ' OleDb and ODBC bind "?" by position and ignore the names, so the database name must
            ' be added before the file.
            AddParameter(oCmd, "@DatabaseName", sDatabaseName)
            AddParameter(oCmd, "@BackupFile", sBackupFullPath)
            ' A timeout of 0 removes the time limit, since a large backup can outrun the default
            ' 30 seconds.
            oCmd.CommandTimeout = 0
            oCmd.ExecuteNonQuery()
            oCmd.Parameters.Clear()
            ' The success message, like the warnings, appears only when bShowException is set.
            If bShowException Then poEx.ShowMsg(psTitle, "数据库备份成功!" & vbCrLf & vbCrLf & "存储路径: " & sBackupFullPath, MessageBoxButtons.OK, MessageBoxIcon.Information)
            Return True
        Catch oExp As Exception
            ' The source names the provider, for example DataBaseBackup:OdbcCommand.
            poEx.Show(oExp, "DataBaseBackup:" & oCmd.GetType.Name, "备份数据库时出错.", sDatabaseName, bShowException, True)
            Return False
        Finally
            '-- 释放映射的网络驱动器 ----------------------------------------------------------------
            If bMapped Then XP_CmdShell(oCmd, "net use " & sMappedDrive & ": /delete", False)
        End Try
    End Function

    ''' <summary>
    ''' Works through IDbCommand so that one routine serves all three providers; every value goes in
    ''' as DbType.String.
    ''' </summary>
    Private Shared Sub AddParameter(ByVal oCmd As IDbCommand, ByVal sName As String, ByVal sValue As String)
        Dim oPar As IDbDataParameter = oCmd.CreateParameter()
        oPar.ParameterName = sName
        oPar.DbType = DbType.String
        oPar.Value = sValue
        oCmd.Parameters.Add(oPar)
    End Sub
#End Region

#Region "===== xp_cmdshell on a command ====="
    '==============================================================================================
    'FUNCTION
    '  @brief         在SQL服务器上运行CMD指令(master..xp_cmdshell，指令作为参数传递)
    '==============================================================================================
    Public Sub XP_CmdShell(ByRef oCmd As SqlCommand, ByVal sCMD As String, Optional ByVal bShowException As Boolean = False)
        ' The command text travels as a parameter rather than being spliced into the SQL: named
        ' @Command for SqlClient, and "?" by position for OleDb and ODBC.
        XP_CmdShellA(oCmd, "EXEC master..xp_cmdshell @Command", sCMD, bShowException)
    End Sub
    Public Sub XP_CmdShell(ByRef oCmd As OleDbCommand, ByVal sCMD As String, Optional ByVal bShowException As Boolean = False)
        XP_CmdShellA(oCmd, "EXEC master..xp_cmdshell ?", sCMD, bShowException)
    End Sub
    Public Sub XP_CmdShell(ByRef oCmd As OdbcCommand, ByVal sCMD As String, Optional ByVal bShowException As Boolean = False)
        XP_CmdShellA(oCmd, "EXEC master..xp_cmdshell ?", sCMD, bShowException)
    End Sub

    Private Sub XP_CmdShellA(ByVal oCmd As IDbCommand, ByVal sSQL As String, ByVal sCMD As String, ByVal bShowException As Boolean)
        Try
            ' Parameters are cleared before and after, so none carry over between uses of the
            ' shared command.
            oCmd.Parameters.Clear()
            oCmd.CommandText = sSQL
            AddParameter(oCmd, "@Command", sCMD)
            ' ExecuteNonQuery discards the rows that xp_cmdshell returns, so the command's output
            ' is not read.
            oCmd.ExecuteNonQuery()
            oCmd.Parameters.Clear()
        Catch oExp As Exception
            ' Errors are reported and not rethrown, so callers cannot tell from this Sub whether
            ' the command ran.
            poEx.Show(oExp, "XP_CmdShell", "在SQL服务器上运行CMD指令时出错.", sCMD, bShowException, True)
        End Try
    End Sub
#End Region

End Class
