' Wraps the SqlClient, OleDb and Odbc providers behind one class. Callers open a shared connection
' chosen by a driver name, run statements on a connection they pass in, fill DataSets and
' DataTables, read or change server configuration, and back up a database, either through a dialog
' or by copying its file. The constructors load or receive settings into the class's ps/pb fields,
' build psConnectionString and call OpenDB. OpenDB first closes every connection, then opens the
' one whose provider matches psDB_Driver and records the result in ConnStatus. Most members catch
' their own exceptions, hand them to poEx.Show and return a default or False, so callers check
' return values instead of catching.
Imports System.IO
Imports System.Data.OleDb
Imports System.Data.SqlClient
Imports System.Data.Odbc

Partial Public Class MsSQL

#Region "===== New Options ====="

    '	======================================================================
    '	MsSQL API
    ' 	Name:  MsSQL API Version 3.0
    '	Date:  2009-12-20
    ' 	Description:  This class uses to create msSQL database object.
    '	======================================================================
    '	Public Function Options
    '	----------------------------------------------------------------------
    '	.DBDriver												Return database driver
    '	.ConnectionString										Return connection string as a string
    '	.GetConnectionString									Return connection string as a string
    '	.CloseDB												Close database connection
    '	.GetDatabaseVersion										Return database version
    '	.GetDatabaseDriver										Return database driver
    '	.GetDatabaseServerName									Return database server name
    '	.GetDatabaseServerPort									Return database server port
    '	.GetDatabaseName										Return database name
    '	.GetDatabaseUID											Return database user account UID
    '	.ExecuteScalar											Execute a sql command and return a single value
    '	.ExecuteQuery											Execute a sql command and return a data reader
    '	.ExecuteNonQuery										Execute a sql command and without return
    '	.CreateDataAdapter										Create a data adapter
    '	.DataSetFill											Fill data into DataSet
    '	.DataTableFill											Fill data into DataTable
    '	.SP_Configure											By default, assigning a value to the option takes effect immediately, without requiring a server restart.
    '																There are two possible return values for a particular configuration option: a configured value 
    '																  and a running value. The configured value is the value that was last set by using sp_configure.
    '																To make the new setting take immediate effect, use the RECONFIGURE command (see step two)
    '																  after changing the value with sp_configure. The running value is the value that SQL Server is 
    '																  using as it runs. If the configured and running values do not match, SQL Server uses the running
    '																  value. To get the configured and running values, run sp_configure without any parameters.
    '																Setting the value too high may overcommit your system and cause it to become unstable. For 
    '																  information about memory requirements and to obtain the most recent tuning recommendations, see
    '																  Tuning Options for SQL Server.
    '	.XP_CmdShell											Execute one or more command shell commands.
    '	.DataBaseBackup											Back up the database
    '	.SaveConfig												Save database configuration
    '	.FmtFV													Format field value to string value
    '	.OpenDB													Open data connection for the database
    '	.ShowConfigForm											Display configuration form to create database configuration settings
    '	----------------------------------------------------------------------
    '
    '	Defaults
    Public ConfigFile As String = "db.config"
    ''' <summary>
    ''' Cleared at the start of every OpenDB and set True only after a provider's Open returns
    ''' without throwing. The constructors read it right after OpenDB to decide whether to fall back
    ''' to the configuration dialog. CloseDB does not reset it, so it reports the outcome of the
    ''' last open attempt, not whether a connection is open now.
    ''' </summary>
    Public ConnStatus As Boolean = False
    ''' <summary>
    ''' Created when the object is built and reused by every OpenDB call that picks SqlClient,
    ''' SqlLocalDB or SqlExpress; its ConnectionString is rewritten before each Open. The per-call
    ''' methods below take a connection argument, so callers normally pass this field to them.
    ''' </summary>
    Public ConnectionSqlClient As New SqlConnection	'Create a connection to the database with SqlClient
    ''' <summary>
    ''' May still be Nothing when CloseDB runs, which is why CloseDB reads its State with the ?.
    ''' operator. OpenDB creates it the first time the OleDb or Access driver is chosen.
    ''' </summary>
    Public ConnectionOleDb As OleDbConnection	'Create a connection to the database with OleDb (made when that driver opens: Mono has no OleDb)
    ''' <summary>
    ''' Created with the object and used only when psDB_Driver is ODBC in any letter case, because
    ''' OpenDB and CloseDB upper-case the name before comparing it.
    ''' </summary>
    Public ConnectionOdbc As New OdbcConnection	'Create a connection to the database with Odbc
    Public AccessDBFile As String = ""
#End Region

#Region "===== Class Constructor ====="
    '==============================================================================================
    'CONSTRUCTOR
    '  @brief 	MsSQL Class Constructor
    '==============================================================================================
    Public Sub New(Optional ByVal sConfigFile As String = "db.config", _
                   Optional ByVal bOpenDB As Boolean = True, _
                   Optional ByVal bShowConfigForm As Boolean = True, _
                   Optional ByVal bDB_LockDriver As Boolean = False, _
                   Optional ByVal sDB_DriverList As String = "SqlClient;SqlLocalDB;SqlExpress;OleDb;Odbc;Access")
        ' Order matters: the configuration file path must be settled and the file created before
        ' GetDatabaseInfo reads it, and the settings must be loaded before OpenDB uses them. An
        ' exception anywhere in the sequence is caught at the bottom, so construction never
        ' throws. The object is then left with whatever fields were set and ConnStatus False.
        Try
            ' The application model string decides later whether a failed connection may show a
            ' dialog. The comparison upper-cases it, so "web", "Web" and "WEB" are all treated as
            ' browser mode.
            psModel = poEx.AppModel()
            ' The lock flag and the semicolon-separated driver list are only stored in this
            ' constructor. The default list names the same six driver values that OpenDB and
            ' CloseDB recognise.
            pbDB_LockDriver = bDB_LockDriver
            psDB_DriverList = sDB_DriverList

            ' The normalised path goes into the private field and into the public ConfigFile, so
            ' callers can see which file was actually used.
            psConfigFile = FmtConfigFile(sConfigFile)
            ConfigFile = psConfigFile
            '-- 配置文件不存在时，创建配置文件 --------------------------------------------------------
            If IsLocalFile(psConfigFile) Then
                ' Only local paths are checked. A missing local file is created by
                ' CreateMsDBConfigFile with True, so a first run has a file for GetDatabaseInfo to
                ' read instead of failing on it.
                If File.Exists(psConfigFile) = False Then
                    CreateMsDBConfigFile(psConfigFile, True)
                End If
            End If
            ''-- 获取数据库连接信息 -------------------------------------------------------------------
            GetDatabaseInfo()
            '-- 打开数据库连接 -----------------------------------------------------------------------
            If bOpenDB Then
                ' With no argument, OpenDB uses psConnectionString. If that string is empty,
                ' nothing is closed or opened and ConnStatus stays False, which triggers the
                ' fallback below.
                OpenDB()
                '-- 连接不成功时，打开配置窗体，建立新的数据库连接 ------------------------------------
                If ConnStatus = False Then
                    ' In the three browser-mode names, no dialog is shown and there is no retry,
                    ' so the object stays unconnected and callers must check ConnStatus
                    ' themselves.
                    Select Case psModel.ToUpper
                        Case "BS", "B/S", "WEB"
                            '-- 如果是B/S应用模式，不在客户端显示配置窗体 ---------------------------------
                        Case Else
                            If bShowConfigForm Then
                                ' ShowConfigForm is called with its default bOpenDB True, so it
                                ' already tries OpenDB once after the dialog closes. The two lines
                                ' after it rebuild the string and open a second time.
                                ShowConfigForm()
                            End If
                            ' The string is rebuilt after the dialog has closed. Only the stored
                            ' timeout and the NT-authentication flag are passed explicitly; the
                            ' other arguments are blank or "0". The OpenDB on the next line uses
                            ' the result.
                            psConnectionString = GetConnectionStringA("", "", "0", "", "", "", psDB_ConnectionTimeout, pbDB_NTAuthentication)
                            OpenDB()
                    End Select
                End If
            End If
        Catch oExp As Exception
            ' The constructor's own name, a creation-error message, an empty SQL text, False and
            ' True are passed with the exception, so errors are reported here rather than thrown
            ' to the code that used New.
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "创建对象实例时出错", "", False, True)
        End Try

    End Sub

    '------------------------------------------------------------------------
    '@brief 	MsSQL Class Constructor
    '------------------------------------------------------------------------
    Public Sub New(ByVal bCompatibleVS As Boolean, _
                   Optional ByVal sDB_Driver As String = "", _
                   Optional ByVal sDB_ServerName As String = "", _
                   Optional ByVal iDB_ServerPort As Integer = 0, _
                   Optional ByVal sDB_DatabaseName As String = "", _
                   Optional ByVal sDB_UID As String = "", _
                   Optional ByVal sDB_PWD As String = "", _
                   Optional ByVal iDB_ConnectionTimeout As Integer = 0, _
                   Optional ByVal bDB_NTAuthentication As Boolean = False, _
                   Optional ByVal bOpenDB As Boolean = True, _
                   Optional ByVal bShowConfigForm As Boolean = True, _
                   Optional ByVal bSaveConfig As Boolean = False)
        ' This overload takes the settings directly instead of reading a file. bCompatibleVS is
        ' not read; it only gives this constructor a signature different from the file-based one.
        ' The integers are stored as text, so the default port 0 becomes "0" and a timeout of 30
        ' becomes "30".
        Try
            psModel = poEx.AppModel()
            psDB_Driver = sDB_Driver
            psDB_ServerName = sDB_ServerName
            psDB_ServerPort = iDB_ServerPort.ToString
            psDB_DatabaseName = sDB_DatabaseName
            psDB_UID = sDB_UID
            psDB_PWD = sDB_PWD
            psDB_ConnectionTimeout = iDB_ConnectionTimeout.ToString
            pbDB_NTAuthentication = bDB_NTAuthentication
            ' When requested, the given settings are written out before the connection string is
            ' built, so the saved configuration matches what this object is about to open.
            If bSaveConfig Then SaveConfigA(False)
            '-- 获取连接字符串
            psConnectionString = GetConnectionStringA("", "", "0", "", "", "", psDB_ConnectionTimeout, pbDB_NTAuthentication)
            '-- 打开数据库连接 -----------------------------------------------------------------------
            If bOpenDB Then
                OpenDB()
                '-- 连接不成功时，打开配置窗体，建立新的数据库连接 ------------------------------------
                If ConnStatus = False Then
                    ' This is the same fallback as the file-based constructor: browser modes stop
                    ' here, and other modes may show the dialog, then rebuild the string and
                    ' reopen.
                    Select Case psModel.ToUpper
                        Case "BS", "B/S", "WEB"
                            '-- 如果是B/S应用模式，不在客户端显示配置窗体 ---------------------------------
                        Case Else
                            If bShowConfigForm Then
                                ShowConfigForm()
                            End If
                            psConnectionString = GetConnectionStringA("", "", "0", "", "", "", psDB_ConnectionTimeout, pbDB_NTAuthentication)
                            OpenDB()
                    End Select
                End If
            End If
        Catch oExp As Exception
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "创建对象实例时出错", "", False, True)
        End Try
    End Sub
#End Region

#Region "===== Database Relation Functions ====="
    '==============================================================================================
    'FUNCTION
    '  @brief 	Return database driver
    '  @retval	String
    '==============================================================================================
    Public Function DBDriver() As String
        DBDriver = psDB_Driver
    End Function

    '==============================================================================================
    'FUNCTION
    '  @brief 	Return connection string as a string
    '  @retval	String
    '==============================================================================================
    Public Function ConnectionString() As String
        ' Returns the string last built by a constructor. OpenDB can be given a different string
        ' explicitly, so this value does not always match the string used for the open connection.
        ConnectionString = psConnectionString
    End Function
    ''' <summary>
    ''' Public entry to the shared string builder. Port and timeout are passed as text, defaulting
    ''' to "0", and every argument goes to GetConnectionStringA unchanged.
    ''' </summary>
    Public Function GetConnectionString(Optional ByVal sDB_Driver As String = "" _
                                    , Optional ByVal sDB_ServerName As String = "" _
                                    , Optional ByVal sDB_ServerPort As String = "0" _
                                    , Optional ByVal sDB_DatabaseName As String = "" _
                                    , Optional ByVal sDB_UID As String = "" _
                                    , Optional ByVal sDB_PWD As String = "" _
                                    , Optional ByVal sDB_ConnectionTimeout As String = "0" _
                                    , Optional ByVal bDB_NTAuthentication As Boolean = False _
                                     ) As String
        GetConnectionString = GetConnectionStringA(sDB_Driver, sDB_ServerName, sDB_ServerPort, sDB_DatabaseName _
                                                   , sDB_UID, sDB_PWD, sDB_ConnectionTimeout, bDB_NTAuthentication)
    End Function

    ''' <summary>
    ''' Shows the Frm_MsSQL dialog modally, so this call blocks until the user closes it. By default
    ''' it then reconnects through OpenDB, which uses psConnectionString as it stands at that
    ''' moment.
    ''' </summary>
    Public Sub ShowConfigForm(Optional ByVal bOpenDB As Boolean = True, Optional ByVal bShowException As Boolean = False)
        Try
            Dim oConfig As New Frm_MsSQL
            oConfig.ShowDialog()
            If bOpenDB Then
                OpenDB()
            End If
        Catch oEx As Exception
            poEx.Show(oEx, Reflection.MethodBase.GetCurrentMethod().Name, "显示配置窗体时出错.", "", True, True)
        End Try
    End Sub

    ''' <summary>
    ''' Opens the class's own connection for the current psDB_Driver. ConnStatus is the only success
    ''' signal, because errors are caught and reported, not thrown.
    ''' </summary>
    Public Sub OpenDB(Optional ByVal sConnectionString As String = "", Optional ByVal bShowException As Boolean = False)
        '-------------------------------------------------------------------
        'PURPOSE:  Connect to the databse
        '-------------------------------------------------------------------
        ConnStatus = False
        Try
            ' An empty argument falls back to psConnectionString. If both are empty, the method
            ' leaves without closing anything, and ConnStatus stays False from the line above.
            If sConnectionString = "" Then
                sConnectionString = psConnectionString
            End If
            If sConnectionString <> "" Then
                ' CloseDB with no driver name takes its catch-all branch and closes all three
                ' connections. After a driver switch, the previous provider's connection is
                ' therefore not left open beside the new one.
                CloseDB()
                ' Both sides are upper-cased, so "sqlclient" and "SqlClient" match alike. A name
                ' outside the six known values reaches Case Else and leaves ConnStatus False,
                ' after every connection has already been closed.
                Select Case psDB_Driver.ToUpper
                    Case "SqlClient".ToUpper, "SqlLocalDB".ToUpper, "SqlExpress".ToUpper
                        ' CloseDB has just closed this connection, so the Case Else path is
                        ' normally taken. Setting ConnectionString is only allowed while the
                        ' connection is closed.
                        Select Case ConnectionSqlClient.State
                            Case ConnectionState.Open
                            Case Else
                                ConnectionSqlClient.ConnectionString = sConnectionString
                                ' Open throws on a malformed string, an unreachable server or bad
                                ' credentials. The catch below reports that, and ConnStatus stays
                                ' False because the assignment to True is skipped.
                                ConnectionSqlClient.Open()
                                ' Reaching this line means Open returned without an exception.
                                ' DoEvents only lets pending window messages run; ConnStatus is
                                ' set True on the next step either way.
                                If ConnectionSqlClient.State <> ConnectionState.Open Then
                                    Application.DoEvents()
                                End If
                                ConnStatus = True
                        End Select
                    Case "OleDb".ToUpper, "Access".ToUpper
                        ' Created here on first use so that the field can stay Nothing until an
                        ' OleDb or Access driver is actually chosen.
                        If ConnectionOleDb Is Nothing Then ConnectionOleDb = New OleDbConnection
                        If ConnectionOleDb.State <> ConnectionState.Open Then
                            ConnectionOleDb.ConnectionString = sConnectionString
                            ConnectionOleDb.Open()
                            If ConnectionOleDb.State <> ConnectionState.Open Then
                                Application.DoEvents()
                            End If
                            ConnStatus = True
                        End If
                    ' Only the ODBC name reaches this branch. Its steps match the other two
                    ' providers: set the string while closed, open, then mark success.
                    Case "ODBC".ToUpper
                        If ConnectionOdbc.State <> ConnectionState.Open Then
                            ConnectionOdbc.ConnectionString = sConnectionString
                            ConnectionOdbc.Open()
                            If ConnectionOdbc.State <> ConnectionState.Open Then
                                Application.DoEvents()
                            End If
                            ConnStatus = True
                        End If
                    Case Else
                        ConnStatus = False
                End Select
            End If
        Catch oExp As Exception
            ' The failure message goes to poEx.Show with the caller's bShowException, so a caller
            ' can keep quiet about failures and just check ConnStatus afterwards.
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "数据库连接失败.", "", bShowException, True)
        End Try
    End Sub
    ''' <summary>
    ''' A recognised driver name closes only that provider's connection and leaves through Exit Sub.
    ''' A blank or unknown name falls to Case Else and closes all three. OpenDB relies on the blank
    ''' form to clear every provider before opening one.
    ''' </summary>
    Public Sub CloseDB(Optional ByVal sDB_Driver As String = "", _
                       Optional ByVal bShowException As Boolean = False)
        Try
            ' The name is upper-cased before matching, so OpenDB's choice and CloseDB's choice
            ' agree for any letter case of the same driver name.
            Select Case sDB_Driver.ToUpper
                Case "SqlClient".ToUpper, "SqlLocalDB".ToUpper, "SqlExpress".ToUpper
                    Try
                        If ConnectionSqlClient.State <> ConnectionState.Closed Then
                            ConnectionSqlClient.Close()
                        End If
                        If ConnectionSqlClient.State <> ConnectionState.Closed Then
                            Application.DoEvents()
                        End If
                        ' Exit Sub skips the outer handler, so a failure in this branch is
                        ' reported once, under the SqlClient label, not twice.
                        Exit Sub
                    Catch oExp As Exception
                        poEx.Show(oExp, "CloseDB:SqlClient", "关闭数据库连接失败.", "", bShowException, True)
                        Exit Sub
                    End Try
                Case "OleDb".ToUpper, "Access".ToUpper
                    Try
                        ' When ConnectionOleDb is Nothing, ?.State yields Nothing, and the
                        ' comparison with Closed is then Nothing, which If treats as False. Close
                        ' is skipped instead of throwing NullReferenceException.
                        If ConnectionOleDb?.State <> ConnectionState.Closed Then
                            ConnectionOleDb.Close()
                        End If
                        If ConnectionOleDb?.State <> ConnectionState.Closed Then
                            Application.DoEvents()
                        End If
                        Exit Sub
                    Catch oExp As Exception
                        poEx.Show(oExp, "CloseDB:OleDb", "关闭数据库连接失败.", "", bShowException, True)
                        Exit Sub
                    End Try
                Case "ODBC".ToUpper
                    Try
                        If ConnectionOdbc.State <> ConnectionState.Closed Then
                            ConnectionOdbc.Close()
                        End If
                        If ConnectionOdbc.State <> ConnectionState.Closed Then
                            Application.DoEvents()
                        End If
                        Exit Sub
                    Catch oExp As Exception
                        poEx.Show(oExp, "CloseDB:Odbc", "关闭数据库连接失败.", "", bShowException, True)
                        Exit Sub
                    End Try
                ' Each provider gets its own Try block here, so an error closing one connection is
                ' reported and the other two are still closed.
                Case Else
                    Try
                        If ConnectionSqlClient.State <> ConnectionState.Closed Then
                            ConnectionSqlClient.Close()
                        End If
                        If ConnectionSqlClient.State <> ConnectionState.Closed Then
                            Application.DoEvents()
                        End If
                    Catch oExp As Exception
                        poEx.Show(oExp, "CloseDB:SqlClient", "关闭数据库连接失败.", "", bShowException, True)
                    End Try
                    Try
                        ' The same null-conditional test as the OleDb branch keeps this path
                        ' working before any OleDb connection has been created.
                        If ConnectionOleDb?.State <> ConnectionState.Closed Then
                            ConnectionOleDb.Close()
                        End If
                        If ConnectionOleDb?.State <> ConnectionState.Closed Then
                            Application.DoEvents()
                        End If
                    Catch oExp As Exception
                        poEx.Show(oExp, "CloseDB:OleDb", "关闭数据库连接失败.", "", bShowException, True)
                    End Try
                    Try
                        If ConnectionOdbc.State <> ConnectionState.Closed Then
                            ConnectionOdbc.Close()
                        End If
                        If ConnectionOdbc.State <> ConnectionState.Closed Then
                            Application.DoEvents()
                        End If
                    Catch oExp As Exception
                        poEx.Show(oExp, "CloseDB:Odbc", "关闭数据库连接失败.", "", bShowException, True)
                    End Try
            End Select

        Catch oExp As Exception
            ' Only errors outside the inner Try blocks arrive here, for example from upper-casing
            ' the driver argument.
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "关闭数据库连接失败.", "", bShowException, True)
        End Try
    End Sub


#End Region

#Region "===== Config Functions ====="
    ''' <summary>
    ''' Saves the settings currently held in the fields and returns SaveConfigA's result unchanged.
    ''' </summary>
    Public Function SaveConfig(Optional ByVal bShowException As Boolean = False) As Boolean
        SaveConfig = SaveConfigA(bShowException)
    End Function
    ''' <summary>
    ''' Saves explicitly given values, with port and timeout as text defaulting to "0", by passing
    ''' all nine arguments straight to SaveConfigA.
    ''' </summary>
    Public Function SaveConfig(Optional ByVal sDB_Driver As String = "", _
                               Optional ByVal sDB_ServerName As String = "", _
                               Optional ByVal sDB_ServerPort As String = "0", _
                               Optional ByVal sDB_DatabaseName As String = "", _
                               Optional ByVal sDB_UID As String = "", _
                               Optional ByVal sDB_PWD As String = "", _
                               Optional ByVal sDB_ConnectionTimeout As String = "0", _
                               Optional ByVal bDB_NTAuthentication As Boolean = False, _
                               Optional ByVal bShowException As Boolean = False) As Boolean
        SaveConfig = SaveConfigA(sDB_Driver, sDB_ServerName, sDB_ServerPort, sDB_DatabaseName, sDB_UID, sDB_PWD, sDB_ConnectionTimeout, bDB_NTAuthentication, bShowException)
    End Function
#End Region

#Region "===== Format Field Value Functions ====="
    '==============================================================================================
    'FUNCTION
    '  @brief         Format field value to string value
    '==============================================================================================
    Public Function FmtFV(ByRef oField As Object, Optional ByVal sDefaulfValue As String = "", Optional ByVal bShowException As Boolean = False) As String
        ' Turns a database value into text. Both DBNull and Nothing map to the default. An
        ' ExecuteScalar with no rows returns Nothing, and a NULL column returns DBNull, so both
        ' become sDefaulfValue; a numeric 42 becomes "42" through ToString. The ByRef argument is
        ' only read, never reassigned.
        Try
            If IsDBNull(oField) Then
                FmtFV = sDefaulfValue
            Else
                If oField Is Nothing Then
                    FmtFV = sDefaulfValue
                Else
                    FmtFV = oField.ToString
                End If
            End If
        Catch oExp As Exception
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "格式化字段内容时出错", "", bShowException, True)
            ' The default is also returned when ToString itself throws, so the caller always
            ' receives a string.
            FmtFV = sDefaulfValue
        End Try
    End Function

#End Region


#Region "===== Database Info Functions ====="

    '==============================================================================================
    'FUNCTION
    '  @brief         Return database version
    '==============================================================================================
    Public Function GetDatabaseVersion(ByRef oConn As SqlConnection, Optional ByVal sDefaulfValue As String = "" _
                                       , Optional ByVal bShowException As Boolean = False) As String
        ' ServerVersion may only be read on an open connection, so a closed or broken connection
        ' returns the default instead of throwing. The exception path also returns the default,
        ' after reporting.
        Try
            If oConn.State = ConnectionState.Open Then
                GetDatabaseVersion = oConn.ServerVersion.ToString
            Else
                GetDatabaseVersion = sDefaulfValue
            End If
        Catch oExp As Exception
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "获取数据库版本号时出错", "", bShowException, True)
            GetDatabaseVersion = sDefaulfValue
        End Try
    End Function
    ''' <summary>
    ''' OleDb version of the same check. The text comes from the OleDb provider's ServerVersion.
    ''' </summary>
    Public Function GetDatabaseVersion(ByRef oConn As OleDbConnection, Optional ByVal sDefaulfValue As String = "" _
                                       , Optional ByVal bShowException As Boolean = False) As String
        Try
            If oConn.State = ConnectionState.Open Then
                GetDatabaseVersion = oConn.ServerVersion.ToString
            Else
                GetDatabaseVersion = sDefaulfValue
            End If
        Catch oExp As Exception
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "获取数据库版本号时出错", "", bShowException, True)
            GetDatabaseVersion = sDefaulfValue
        End Try
    End Function
    ''' <summary>
    ''' ODBC version of the same check. The text comes from the ODBC driver's ServerVersion, with
    ''' the same default when the connection is not open.
    ''' </summary>
    Public Function GetDatabaseVersion(ByRef oConn As OdbcConnection, Optional ByVal sDefaulfValue As String = "" _
                                       , Optional ByVal bShowException As Boolean = False) As String
        Try
            If oConn.State = ConnectionState.Open Then
                GetDatabaseVersion = oConn.ServerVersion.ToString
            Else
                GetDatabaseVersion = sDefaulfValue
            End If
        Catch oExp As Exception
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "获取数据库版本号时出错", "", bShowException, True)
            GetDatabaseVersion = sDefaulfValue
        End Try
    End Function

    '==============================================================================================
    'FUNCTION
    '  @brief         Return database configuration information
    '==============================================================================================
    Public Function GetDatabaseDriver() As String
        ' Returns the same field as DBDriver, as stored by a constructor or the settings loader.
        GetDatabaseDriver = psDB_Driver
    End Function
    Public Function GetDatabaseServerName() As String
        GetDatabaseServerName = psDB_ServerName
    End Function
    Public Function GetDatabaseServerPort() As String
        ' The port is kept as text. The explicit-settings constructor stores an integer 0 as "0",
        ' not as an empty string.
        GetDatabaseServerPort = psDB_ServerPort
    End Function
    Public Function GetDatabaseName() As String
        GetDatabaseName = psDB_DatabaseName
    End Function
    Public Function GetDatabaseUID() As String
        GetDatabaseUID = psDB_UID
    End Function

#End Region

#Region "===== SQL Execute commands ====="
    '==============================================================================================
    'FUNCTION
    '  @brief         Execute a sql command and return a data reader
    '==============================================================================================
    Public Function ExecuteQuery(ByRef oConn As SqlConnection, ByVal sSQL As String, _
                               Optional ByVal bShowException As Boolean = False) As SqlDataReader
        ' Preset to Nothing so that every failure returns Nothing. Callers must test for Nothing
        ' before reading.
        ExecuteQuery = Nothing
        Try
            ' The returned reader stays open and holds the connection until the caller closes it.
            ' Disposing the command does not close the reader. On SqlClient, another command on
            ' the same connection fails while the reader is open, unless the connection string
            ' enables multiple active result sets.
            Dim oCmd As New SqlCommand(sSQL, oConn)
            ExecuteQuery = oCmd.ExecuteReader
            oCmd.Dispose()
        Catch oExp As Exception
            poEx.Show(oExp, "ExecuteQuery:SqlClient", "执行查询语句时出错.", sSQL, bShowException, True)
        End Try
    End Function
    Public Function ExecuteQuery(ByRef oConn As OleDbConnection, ByVal sSQL As String, _
                               Optional ByVal bShowException As Boolean = False) As OleDbDataReader
        ' OleDb version of the query. It returns Nothing on failure, and the caller owns and must
        ' close the returned reader.
        ExecuteQuery = Nothing
        Try
            Dim oCmd As New OleDbCommand(sSQL, oConn)
            ExecuteQuery = oCmd.ExecuteReader
            oCmd.Dispose()
        Catch oExp As Exception
            poEx.Show(oExp, "ExecuteQuery：OleDb", "执行查询语句时出错.", sSQL, bShowException, True)
        End Try
    End Function
    Public Function ExecuteQuery(ByRef oConn As OdbcConnection, ByVal sSQL As String, _
                               Optional ByVal bShowException As Boolean = False) As OdbcDataReader
        ' ODBC version of the same query. It returns Nothing on failure, and the caller must close
        ' the reader before reusing the connection for another command.
        ExecuteQuery = Nothing
        Try
            Dim oCmd As New OdbcCommand(sSQL, oConn)
            ExecuteQuery = oCmd.ExecuteReader
            oCmd.Dispose()
        Catch oExp As Exception
            poEx.Show(oExp, "ExecuteQuery:ODBC", "执行查询语句时出错.", sSQL, bShowException, True)
        End Try
    End Function
    '==============================================================================================
    'FUNCTION
    '  @brief         Execute a sql command and return a single value
    '==============================================================================================
    Public Function ExecuteScalar(ByRef oConn As SqlConnection, ByVal sSQL As String, _
                                  Optional ByVal sDefaulfValue As String = "", _
                                  Optional ByVal bShowException As Boolean = True) As String
        ' Starts from the default, so a thrown exception leaves the default in place. Only the
        ' first column of the first row is used. FmtFV turns an empty result or NULL into
        ' sDefaulfValue: "SELECT COUNT(*) FROM t" on an empty table gives "0", and a query
        ' matching no rows gives the default.
        ExecuteScalar = sDefaulfValue
        Try
            Dim oCmd As New SqlCommand(sSQL, oConn)
            ' FmtFV is called without its flag, so conversion errors there are not shown. This
            ' method's own bShowException defaults to True, unlike ExecuteQuery.
            ExecuteScalar = FmtFV(oCmd.ExecuteScalar, sDefaulfValue)
            oCmd.Dispose()
        Catch oExp As Exception
            ExecuteScalar = sDefaulfValue
            poEx.Show(oExp, "ExecuteScalar:SqlClient", "执行查询语句时出错.", sSQL, bShowException, True)
        End Try
    End Function
    Public Function ExecuteScalar(ByRef oConn As OleDbConnection, ByVal sSQL As String, _
                                  Optional ByVal sDefaulfValue As String = "", _
                                  Optional ByVal bShowException As Boolean = True) As String
        ' OleDb version of the scalar read. It returns the default on no rows, on NULL or on
        ' failure.
        ExecuteScalar = sDefaulfValue
        Try
            Dim oCmd As New OleDbCommand(sSQL, oConn)
            ExecuteScalar = FmtFV(oCmd.ExecuteScalar, sDefaulfValue)
            oCmd.Dispose()
        Catch oExp As Exception
            ExecuteScalar = sDefaulfValue
            poEx.Show(oExp, "ExecuteScalar:OleDb", "执行查询语句时出错.", sSQL, bShowException, True)
        End Try
    End Function
    Public Function ExecuteScalar(ByRef oConn As OdbcConnection, ByVal sSQL As String, _
                                  Optional ByVal sDefaulfValue As String = "", _
                                  Optional ByVal bShowException As Boolean = True) As String
        ' ODBC version of the scalar read. It returns the default on no rows, on NULL or on
        ' failure.
        ExecuteScalar = sDefaulfValue
        Try
            Dim oCmd As New OdbcCommand(sSQL, oConn)
            ExecuteScalar = FmtFV(oCmd.ExecuteScalar, sDefaulfValue)
            oCmd.Dispose()
        Catch oExp As Exception
            ExecuteScalar = sDefaulfValue
            poEx.Show(oExp, "ExecuteScalar:ODBC", "执行查询语句时出错.", sSQL, bShowException, True)
        End Try
    End Function
    '==============================================================================================
    'FUNCTION
    '  @brief         Execute a sql command and without return
    '==============================================================================================
    Public Function ExecuteNonQuery(ByRef oConn As SqlConnection, ByVal sSQL As String, _
                               Optional ByVal bShowException As Boolean = True) As Boolean
        ' Returns True once the statement runs without throwing. The affected-row count is
        ' discarded, so an UPDATE that matches zero rows still returns True.
        ExecuteNonQuery = False
        Try
            Dim oCmd As New SqlCommand(sSQL, oConn)
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            ExecuteNonQuery = True
        Catch oExp As Exception
            poEx.Show(oExp, "ExecuteNonQuery:SqlClient", "执行查询语句时出错.", sSQL, bShowException, True)
            ExecuteNonQuery = False
        End Try
    End Function
    Public Function ExecuteNonQuery(ByRef oConn As OleDbConnection, ByVal sSQL As String, _
                               Optional ByVal bShowException As Boolean = True) As Boolean
        ' OleDb version. It returns True when no exception occurs, whatever the number of rows
        ' affected.
        ExecuteNonQuery = False
        Try
            Dim oCmd As New OleDbCommand(sSQL, oConn)
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            ExecuteNonQuery = True
        Catch oExp As Exception
            poEx.Show(oExp, "ExecuteNonQuery:OleDb", "执行查询语句时出错.", sSQL, bShowException, True)
            ExecuteNonQuery = False
        End Try
    End Function
    Public Function ExecuteNonQuery(ByRef oConn As OdbcConnection, ByVal sSQL As String, _
                               Optional ByVal bShowException As Boolean = True) As Boolean
        ' ODBC version. It returns True when no exception occurs, whatever the number of rows
        ' affected.
        ExecuteNonQuery = False
        Try
            Dim oCmd As New OdbcCommand(sSQL, oConn)
            oCmd.ExecuteNonQuery()
            oCmd.Dispose()
            ExecuteNonQuery = True
        Catch oExp As Exception
            poEx.Show(oExp, "ExecuteNonQuery:ODBC", "执行查询语句时出错.", sSQL, bShowException, True)
            ExecuteNonQuery = False
        End Try
    End Function
    '==============================================================================================
    'FUNCTION
    '  @brief         Create a data adapter
    '==============================================================================================
    Public Function CreateDataAdapter(ByRef oConn As SqlConnection, ByRef oDA As SqlDataAdapter, ByVal sSQL As String _
                                      , Optional ByVal bShowException As Boolean = False) As Boolean
        ' Places a new command for sSQL on the caller's adapter. The value returned by
        ' GetSqlCommand(sSQL), upper-cased, picks the slot: a result of "select" becomes "SELECT"
        ' and fills SelectCommand. Any other result leaves the adapter untouched and returns
        ' False. An adapter passed as Nothing throws on the assignment, and the catch returns
        ' False.
        CreateDataAdapter = False
        Try
            Dim oCmd As New SqlCommand(sSQL, oConn)
            ' True is set before the Select so that the four matching cases need no assignment.
            ' Case Else turns it back to False.
            CreateDataAdapter = True
            Select Case GetSqlCommand(sSQL).ToUpper
                Case "SELECT"
                    oDA.SelectCommand = oCmd
                Case "UPDATE"
                    oDA.UpdateCommand = oCmd
                Case "INSERT"
                    oDA.InsertCommand = oCmd
                Case "DELETE"
                    oDA.DeleteCommand = oCmd
                Case Else
                    CreateDataAdapter = False
            End Select
        Catch oExp As Exception
            poEx.Show(oExp, "CreateDataAdapter:SqlClient", "创建数据适配器时出错.", sSQL, bShowException, True)
            CreateDataAdapter = False
        End Try
    End Function
    Public Function CreateDataAdapter(ByRef oConn As OleDbConnection, ByRef oDA As OleDbDataAdapter, ByVal sSQL As String _
                                      , Optional ByVal bShowException As Boolean = False) As Boolean
        ' OleDb version. The slot chosen follows the same keyword rule, and oDA must already
        ' exist.
        CreateDataAdapter = False
        Try
            Dim oCmd As New OleDbCommand(sSQL, oConn)
            CreateDataAdapter = True
            Select Case GetSqlCommand(sSQL).ToUpper
                Case "SELECT"
                    oDA.SelectCommand = oCmd
                Case "UPDATE"
                    oDA.UpdateCommand = oCmd
                Case "INSERT"
                    oDA.InsertCommand = oCmd
                Case "DELETE"
                    oDA.DeleteCommand = oCmd
                Case Else
                    CreateDataAdapter = False
            End Select
        Catch oExp As Exception
            poEx.Show(oExp, "CreateDataAdapter:OleDb", "创建数据适配器时出错.", sSQL, bShowException, True)
            CreateDataAdapter = False
        End Try
    End Function
    Public Function CreateDataAdapter(ByRef oConn As OdbcConnection, ByRef oDA As OdbcDataAdapter, ByVal sSQL As String _
                                      , Optional ByVal bShowException As Boolean = False) As Boolean
        ' ODBC version. The slot chosen follows the same keyword rule, and oDA must already exist.
        CreateDataAdapter = False
        Try
            Dim oCmd As New OdbcCommand(sSQL, oConn)
            CreateDataAdapter = True
            Select Case GetSqlCommand(sSQL).ToUpper
                Case "SELECT"
                    oDA.SelectCommand = oCmd
                Case "UPDATE"
                    oDA.UpdateCommand = oCmd
                Case "INSERT"
                    oDA.InsertCommand = oCmd
                Case "DELETE"
                    oDA.DeleteCommand = oCmd
                Case Else
                    CreateDataAdapter = False
            End Select
        Catch oExp As Exception
            CreateDataAdapter = False
            poEx.Show(oExp, "CreateDataAdapter:Odbc", "创建数据适配器时出错.", sSQL, bShowException, True)
        End Try
    End Function

    '==============================================================================================
    'FUNCTION
    '  @brief         Fill data into DataSet
    '==============================================================================================
    Public Function DataSetFill(ByRef oConn As SqlConnection, ByRef oDS As DataSet, ByVal sSQL As String _
                                , Optional ByVal iStartRecord As Integer = 0, Optional ByVal iMaxRecords As Integer = 0 _
                                , Optional ByVal sSrcTable As String = "", Optional ByVal bShowException As Boolean = True) As Boolean
        ' Loads the SELECT result into the caller's DataSet. The adapter opens and closes the
        ' connection itself if it was closed, and leaves an open connection open. The branches
        ' below pick the Fill overload from the paging and table-name arguments.
        DataSetFill = False
        Try
            Dim oDA As New SqlDataAdapter
            Dim oCmd As New SqlCommand(sSQL, oConn)
            oDA.SelectCommand = oCmd
            ' Paging applies only when iMaxRecords is above zero, and iStartRecord is zero-based.
            ' With start 20, max 10 and table "Orders", rows 21 to 30 go into table "Orders". With
            ' the same numbers and no table name, they go into a table named "DS". With max 0 and
            ' "Orders", every row goes into "Orders". With neither, Fill uses the adapter's
            ' default table name "Table".
            If iMaxRecords > 0 And sSrcTable <> "" Then
                oDA.Fill(oDS, iStartRecord, iMaxRecords, sSrcTable)
            Else
                If iMaxRecords > 0 And sSrcTable = "" Then
                    oDA.Fill(oDS, iStartRecord, iMaxRecords, "DS")
                Else
                    If iMaxRecords <= 0 And sSrcTable <> "" Then
                        oDA.Fill(oDS, sSrcTable)
                    Else
                        oDA.Fill(oDS)
                    End If
                End If
            End If
            ' Only the command is disposed here, and only on success. The rows already belong to
            ' oDS, so the caller keeps them.
            oCmd.Dispose()
            DataSetFill = True
        Catch oExp As Exception
            poEx.Show(oExp, "DataSetFill:SqlClient", "填充数据至DataSet时出错.", sSQL, bShowException, True)
            DataSetFill = False
        End Try
    End Function
    Public Function DataSetFill(ByRef oConn As OleDbConnection, ByRef oDS As DataSet, ByVal sSQL As String _
                                , Optional ByVal iStartRecord As Integer = 0, Optional ByVal iMaxRecords As Integer = 0 _
                                , Optional ByVal sSrcTable As String = "", Optional ByVal bShowException As Boolean = True) As Boolean
        ' OleDb version, with the same four-way choice between paging and table naming.
        DataSetFill = False
        Try
            Dim oDA As New OleDbDataAdapter
            Dim oCmd As New OleDbCommand(sSQL, oConn)
            oDA.SelectCommand = oCmd
            If iMaxRecords > 0 And sSrcTable <> "" Then
                oDA.Fill(oDS, iStartRecord, iMaxRecords, sSrcTable)
            Else
                If iMaxRecords > 0 And sSrcTable = "" Then
                    oDA.Fill(oDS, iStartRecord, iMaxRecords, "DS")
                Else
                    If iMaxRecords <= 0 And sSrcTable <> "" Then
                        oDA.Fill(oDS, sSrcTable)
                    Else
                        oDA.Fill(oDS)
                    End If
                End If
            End If
            oCmd.Dispose()
            DataSetFill = True
        Catch oExp As Exception
            poEx.Show(oExp, "DataSetFill:OleDb", "填充数据至DataSet时出错.", sSQL, bShowException, True)
            DataSetFill = False
        End Try
    End Function
    Public Function DataSetFill(ByRef oConn As OdbcConnection, ByRef oDS As DataSet, ByVal sSQL As String _
                                , Optional ByVal iStartRecord As Integer = 0, Optional ByVal iMaxRecords As Integer = 0 _
                                , Optional ByVal sSrcTable As String = "", Optional ByVal bShowException As Boolean = True) As Boolean
        ' ODBC version, with the same four-way choice between paging and table naming.
        DataSetFill = False
        Try
            Dim oDA As New OdbcDataAdapter
            Dim oCmd As New OdbcCommand(sSQL, oConn)
            oDA.SelectCommand = oCmd
            If iMaxRecords > 0 And sSrcTable <> "" Then
                oDA.Fill(oDS, iStartRecord, iMaxRecords, sSrcTable)
            Else
                If iMaxRecords > 0 And sSrcTable = "" Then
                    oDA.Fill(oDS, iStartRecord, iMaxRecords, "DS")
                Else
                    If iMaxRecords <= 0 And sSrcTable <> "" Then
                        oDA.Fill(oDS, sSrcTable)
                    Else
                        oDA.Fill(oDS)
                    End If
                End If
            End If
            oCmd.Dispose()
            DataSetFill = True
        Catch oExp As Exception
            poEx.Show(oExp, "DataSetFill:OleDb", "填充数据至DataSet时出错.", sSQL, bShowException, True)
            DataSetFill = False
        End Try
    End Function
    '==============================================================================================
    'FUNCTION
    '  @brief         Fill data into DataTable
    '==============================================================================================
    Public Function DataTableFill(ByRef oConn As SqlConnection, ByRef oDT As DataTable, ByVal sSQL As String _
                                  , Optional ByVal iStartRecord As Integer = 0, Optional ByVal iMaxRecords As Integer = 0 _
                                  , Optional ByVal bShowException As Boolean = True) As Boolean
        ' Fills a private DataSet, then points the caller's oDT at its first table. The caller's
        ' previous table object is left as it was. With iMaxRecords above zero, only that many
        ' rows are loaded, starting at zero-based iStartRecord: start 0 and max 50 loads the first
        ' 50 rows.
        DataTableFill = False
        Try
            Dim oDA As New SqlDataAdapter
            Dim oDS As New DataSet
            Dim oCmd As New SqlCommand(sSQL, oConn)
            oDA.SelectCommand = oCmd
            If iMaxRecords > 0 Then
                oDA.Fill(oDS, iStartRecord, iMaxRecords, "DS")
            Else
                oDA.Fill(oDS)
            End If
            ' A statement that returns no result set leaves the DataSet without tables. Tables(0)
            ' then throws, and the method returns False with oDT unchanged.
            oDT = oDS.Tables(0)
            oCmd.Dispose()
            DataTableFill = True
        Catch oExp As Exception
            poEx.Show(oExp, "DataTableFill:SqlClient", "填充数据至DataTable时出错.", sSQL, bShowException, True)
            DataTableFill = False
        End Try
    End Function
    Public Function DataTableFill(ByRef oConn As OleDbConnection, ByRef oDT As DataTable, ByVal sSQL As String _
                                  , Optional ByVal iStartRecord As Integer = 0, Optional ByVal iMaxRecords As Integer = 0 _
                                  , Optional ByVal bShowException As Boolean = True) As Boolean
        ' OleDb version. It returns False and leaves oDT unchanged when no table comes back.
        DataTableFill = False
        Try
            Dim oDA As New OleDbDataAdapter
            Dim oDS As New DataSet
            Dim oCmd As New OleDbCommand(sSQL, oConn)
            oDA.SelectCommand = oCmd
            If iMaxRecords > 0 Then
                oDA.Fill(oDS, iStartRecord, iMaxRecords, "DS")
            Else
                oDA.Fill(oDS)
            End If
            oDT = oDS.Tables(0)
            oCmd.Dispose()
            DataTableFill = True
        Catch oExp As Exception
            poEx.Show(oExp, "DataTableFill:OleDb", "填充数据至DataTable时出错.", sSQL, bShowException, True)
            DataTableFill = False
        End Try
    End Function
    Public Function DataTableFill(ByRef oConn As OdbcConnection, ByRef oDT As DataTable, ByVal sSQL As String _
                                  , Optional ByVal iStartRecord As Integer = 0, Optional ByVal iMaxRecords As Integer = 0 _
                                  , Optional ByVal bShowException As Boolean = True) As Boolean
        ' ODBC version. It returns False and leaves oDT unchanged when no table comes back.
        DataTableFill = False
        Try
            Dim oDA As New OdbcDataAdapter
            Dim oDS As New DataSet
            Dim oCmd As New OdbcCommand(sSQL, oConn)
            oDA.SelectCommand = oCmd
            If iMaxRecords > 0 Then
                oDA.Fill(oDS, iStartRecord, iMaxRecords, "DS")
            Else
                oDA.Fill(oDS)
            End If
            oDT = oDS.Tables(0)
            oCmd.Dispose()
            DataTableFill = True
        Catch oExp As Exception
            poEx.Show(oExp, "DataTableFill:Odbc", "填充数据至DataTable时出错.", sSQL, bShowException, True)
            DataTableFill = False
        End Try
    End Function
#End Region

#Region "===== Database Administration Functions ====="
    '==============================================================================================
    'FUNCTION
    '  @brief         Back up the database
    '==============================================================================================
    Public Function DataBaseBackup(ByRef oConn As SqlConnection, Optional ByVal bShowException As Boolean = True) As Boolean
        ' Interactive backup. It returns False at once when psModel is exactly "BS". Otherwise it
        ' resets the backup fields, shows Frm_DB_Backup modally, and forwards the fields to the
        ' DataBaseBackup overload that takes the connection and all the backup settings.
        DataBaseBackup = False
        Try
            If psModel = "BS" Then
                DataBaseBackup = False
                Exit Function
            End If
            ' The fields are reset before the dialog, so values from an earlier backup cannot leak
            ' in. A dialog closed without a database name leaves psDB_Bak_DatabaseName empty, and
            ' the test below then stops the backup.
            Call Init_DB_Bak_Para()
            Dim oBackupInfo As New Frm_DB_Backup
            oBackupInfo.ShowDialog()
            If psDB_Bak_DatabaseName = "" Then
                DataBaseBackup = False
                Exit Function
            End If
            ' The overload's result becomes this method's result. Checksum, differential,
            ' compression and overwrite come from the fields, defaulting to True, False, False and
            ' True.
            DataBaseBackup = DataBaseBackup(oConn, psDB_Bak_DatabaseName, psDB_Bak_BackupPath, psDB_Bak_BackupName _
                                            , psDB_Bak_MappedDrive, psDB_Bak_MappedPath, psDB_Bak_ShareUserID _
                                            , psDB_Bak_ShareUserPwd, pbDB_Bak_CheckSum, pbDB_Bak_Differential _
                                            , pbDB_Bak_Compression, pbDB_Bak_OverWrite, bShowException)
        Catch oExp As Exception
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "备份数据库时出错.", "", bShowException, True)
        End Try
    End Function
    Public Function DataBaseBackup(ByRef oConn As OleDbConnection, Optional ByVal bShowException As Boolean = True) As Boolean
        ' OleDb version of the dialog-driven backup. It applies the same "BS" check and empty-name
        ' check before forwarding.
        DataBaseBackup = False
        Try
            If psModel = "BS" Then
                DataBaseBackup = False
                Exit Function
            End If
            Call Init_DB_Bak_Para()
            Dim oBackupInfo As New Frm_DB_Backup
            oBackupInfo.ShowDialog()
            If psDB_Bak_DatabaseName = "" Then
                DataBaseBackup = False
                Exit Function
            End If
            DataBaseBackup = DataBaseBackup(oConn, psDB_Bak_DatabaseName, psDB_Bak_BackupPath, psDB_Bak_BackupName _
                                            , psDB_Bak_MappedDrive, psDB_Bak_MappedPath, psDB_Bak_ShareUserID _
                                            , psDB_Bak_ShareUserPwd, pbDB_Bak_CheckSum, pbDB_Bak_Differential _
                                            , pbDB_Bak_Compression, pbDB_Bak_OverWrite, bShowException)
        Catch oExp As Exception
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "备份数据库时出错.", "", bShowException, True)
        End Try
    End Function

    Public Function DataBaseBackup(ByRef oConn As OdbcConnection, Optional ByVal bShowException As Boolean = True) As Boolean
        ' ODBC version of the dialog-driven backup. It applies the same "BS" check and empty-name
        ' check before forwarding.
        DataBaseBackup = False
        Try
            If psModel = "BS" Then
                DataBaseBackup = False
                Exit Function
            End If
            Call Init_DB_Bak_Para()
            Dim oBackupInfo As New Frm_DB_Backup
            oBackupInfo.ShowDialog()
            If psDB_Bak_DatabaseName = "" Then
                DataBaseBackup = False
                Exit Function
            End If
            DataBaseBackup = DataBaseBackup(oConn, psDB_Bak_DatabaseName, psDB_Bak_BackupPath, psDB_Bak_BackupName _
                                            , psDB_Bak_MappedDrive, psDB_Bak_MappedPath, psDB_Bak_ShareUserID _
                                            , psDB_Bak_ShareUserPwd, pbDB_Bak_CheckSum, pbDB_Bak_Differential _
                                            , pbDB_Bak_Compression, pbDB_Bak_OverWrite, bShowException)
        Catch oExp As Exception
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "备份数据库时出错.", "", bShowException, True)
        End Try
    End Function

    ''' <summary>
    ''' Sets the defaults that the backup dialog starts from: all names, paths and share credentials
    ''' empty, checksum on, full rather than differential backup, no compression, and overwrite of
    ''' an existing backup file allowed.
    ''' </summary>
    Private Sub Init_DB_Bak_Para()
        '-- 数据库名称 ----------------------------------------------------------------------------
        psDB_Bak_DatabaseName = ""
        '-- 备份路径 ------------------------------------------------------------------------------
        psDB_Bak_BackupPath = ""
        '-- 备份文件名 ----------------------------------------------------------------------------
        psDB_Bak_BackupName = ""
        '-- 映射驱动器 ----------------------------------------------------------------------------
        psDB_Bak_MappedDrive = ""
        '-- 映射的路径 --------------------------------------------------------------------------
        psDB_Bak_MappedPath = ""
        '-- 映射的用户帐号 ----------------------------------------------------------------------
        psDB_Bak_ShareUserID = ""
        '-- 映射的用户帐号密码 ------------------------------------------------------------------
        psDB_Bak_ShareUserPwd = ""
        '-- 是否创建检验和  ---------------------------------------------------------------------
        pbDB_Bak_CheckSum = True
        '-- 是否差异备份 ------------------------------------------------------------------------
        pbDB_Bak_Differential = False
        '-- 是否备份压缩 ------------------------------------------------------------------------
        pbDB_Bak_Compression = False
        '-- 是否覆盖已存在同名的备份文件  -------------------------------------------------------
        pbDB_Bak_OverWrite = True

    End Sub

#End Region

#Region "===== SP Configure methods ====="
    Default Public Overloads Property SP_Configure(ByVal oConn As SqlConnection, ByVal sName As String, _
                                                   Optional ByVal bShowException As Boolean = False) As String
        Get
            ' Default property, so obj(conn, "name") reads the setting. It queries the value
            ' column of sys.configurations, with single quotes doubled: a name containing o'x is
            ' sent as 'o''x'. An unknown name returns no row, and FmtFV turns that into "".
            Try
                Dim oCmd As New SqlCommand
                oCmd.Connection = oConn
                oCmd.CommandText = "select value from sys.configurations where name='" & Replace(sName, "'", "''") & "'"
                Return FmtFV(oCmd.ExecuteScalar, "")
            Catch oExp As Exception
                poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "获取SQL配置信息时出错.", "", bShowException, True)
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            ' The value must parse as a Long, or ArgumentException is thrown and caught, and
            ' nothing runs on the server. Setting "show advanced options" to "1" sends
            ' sp_configure 'show advanced options',1 and then RECONFIGURE, so the running value
            ' changes without a restart.
            Try
                Dim oCmd As New SqlCommand
                oCmd.Connection = oConn
                Dim lValue As Long
                If Not Long.TryParse(value, lValue) Then Throw New ArgumentException("value")
                oCmd.CommandText = "sp_configure '" & Replace(sName, "'", "''") & "'," & lValue
                oCmd.ExecuteNonQuery()
                oCmd.CommandText = "RECONFIGURE"
                oCmd.ExecuteNonQuery()
                Application.DoEvents()
            Catch oExp As Exception
                poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "设置SQL配置信息时出错.", "", bShowException, True)
            End Try
        End Set
    End Property
    Default Public Overloads Property SP_Configure(ByVal oCmd As SqlCommand, ByVal sName As String, _
                                                   Optional ByVal bShowException As Boolean = False) As String
        Get
            Try
                ' This overload reuses the caller's command, whose Connection must already be set;
                ' its CommandText is overwritten and left holding this query. Errors are passed to
                ' poEx.Show with False in the display position.
                oCmd.CommandText = "select value from sys.configurations where name='" & Replace(sName, "'", "''") & "'"
                Return FmtFV(oCmd.ExecuteScalar, "")
            Catch oExp As Exception
                poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "获取SQL配置信息时出错.", "", False, True)
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            ' Same parse, sp_configure and RECONFIGURE sequence on the caller's command.
            ' Afterwards CommandText is left as RECONFIGURE.
            Try
                Dim lValue As Long
                If Not Long.TryParse(value, lValue) Then Throw New ArgumentException("value")
                oCmd.CommandText = "sp_configure '" & Replace(sName, "'", "''") & "'," & lValue
                oCmd.ExecuteNonQuery()
                oCmd.CommandText = "RECONFIGURE"
                oCmd.ExecuteNonQuery()
                Application.DoEvents()
            Catch oExp As Exception
                poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "设置SQL配置信息时出错.", "", False, True)
            End Try
        End Set
    End Property
    Default Public Overloads Property SP_Configure(ByVal oConn As OleDbConnection, ByVal sName As String, _
                                                   Optional ByVal bShowException As Boolean = False) As String
        Get
            ' sys.configurations is a SQL Server catalog view, so this OleDb overload only returns
            ' a value when the connection reaches SQL Server. Any other server makes the query
            ' fail, and the result is "".
            Try
                Dim oCmd As New OleDbCommand
                oCmd.Connection = oConn
                oCmd.CommandText = "select value from sys.configurations where name='" & Replace(sName, "'", "''") & "'"
                Return FmtFV(oCmd.ExecuteScalar, "")
            Catch oExp As Exception
                poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "获取SQL配置信息时出错.", "", bShowException, True)
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            ' OleDb version of the setter: the Long check, then sp_configure, then RECONFIGURE
            ' through a new command on oConn.
            Try
                Dim oCmd As New OleDbCommand
                oCmd.Connection = oConn
                Dim lValue As Long
                If Not Long.TryParse(value, lValue) Then Throw New ArgumentException("value")
                oCmd.CommandText = "sp_configure '" & Replace(sName, "'", "''") & "'," & lValue
                oCmd.ExecuteNonQuery()
                oCmd.CommandText = "RECONFIGURE"
                oCmd.ExecuteNonQuery()
                Application.DoEvents()
            Catch oExp As Exception
                poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "设置SQL配置信息时出错.", "", bShowException, True)
            End Try
        End Set
    End Property
    Default Public Overloads Property SP_Configure(ByVal oCmd As OleDbCommand, ByVal sName As String, _
                                                   Optional ByVal bShowException As Boolean = False) As String
        Get
            Try
                ' Uses the caller's OleDb command and overwrites its CommandText. Failures are
                ' reported with False in the display position.
                oCmd.CommandText = "select value from sys.configurations where name='" & Replace(sName, "'", "''") & "'"
                Return FmtFV(oCmd.ExecuteScalar, "")
            Catch oExp As Exception
                poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "获取SQL配置信息时出错.", "", False, True)
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            ' The caller's OleDb command runs the Long check, sp_configure and RECONFIGURE, and
            ' keeps RECONFIGURE as its text afterwards.
            Try
                Dim lValue As Long
                If Not Long.TryParse(value, lValue) Then Throw New ArgumentException("value")
                oCmd.CommandText = "sp_configure '" & Replace(sName, "'", "''") & "'," & lValue
                oCmd.ExecuteNonQuery()
                oCmd.CommandText = "RECONFIGURE"
                oCmd.ExecuteNonQuery()
                Application.DoEvents()
            Catch oExp As Exception
                poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "设置SQL配置信息时出错.", "", False, True)
            End Try
        End Set
    End Property
    Default Public Overloads Property SP_Configure(ByVal oConn As OdbcConnection, ByVal sName As String, _
                                                   Optional ByVal bShowException As Boolean = False) As String
        Get
            ' ODBC version of the reader. It returns "" for an unknown name or a server without
            ' sys.configurations.
            Try
                Dim oCmd As New OdbcCommand
                oCmd.Connection = oConn
                oCmd.CommandText = "select value from sys.configurations where name='" & Replace(sName, "'", "''") & "'"
                Return FmtFV(oCmd.ExecuteScalar, "")
            Catch oExp As Exception
                poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "获取SQL配置信息时出错.", "", bShowException, True)
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            ' ODBC version of the setter: the value must parse as a Long before anything is sent.
            Try
                Dim oCmd As New OdbcCommand
                oCmd.Connection = oConn
                Dim lValue As Long
                If Not Long.TryParse(value, lValue) Then Throw New ArgumentException("value")
                oCmd.CommandText = "sp_configure '" & Replace(sName, "'", "''") & "'," & lValue
                oCmd.ExecuteNonQuery()
                oCmd.CommandText = "RECONFIGURE"
                oCmd.ExecuteNonQuery()
                Application.DoEvents()
            Catch oExp As Exception
                poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "设置SQL配置信息时出错.", "", bShowException, True)
            End Try
        End Set
    End Property
    Default Public Overloads Property SP_Configure(ByVal oCmd As OdbcCommand, ByVal sName As String, _
                                                   Optional ByVal bShowException As Boolean = False) As String
        Get
            Try
                ' Uses the caller's ODBC command, whose Connection must be set beforehand.
                ' CommandText is overwritten.
                oCmd.CommandText = "select value from sys.configurations where name='" & Replace(sName, "'", "''") & "'"
                Return FmtFV(oCmd.ExecuteScalar, "")
            Catch oExp As Exception
                poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "获取SQL配置信息时出错.", "", False, True)
                Return ""
            End Try
        End Get
        Set(ByVal value As String)
            ' The caller's ODBC command runs the Long check, sp_configure and RECONFIGURE in that
            ' order.
            Try
                Dim lValue As Long
                If Not Long.TryParse(value, lValue) Then Throw New ArgumentException("value")
                oCmd.CommandText = "sp_configure '" & Replace(sName, "'", "''") & "'," & lValue
                oCmd.ExecuteNonQuery()
                oCmd.CommandText = "RECONFIGURE"
                oCmd.ExecuteNonQuery()
                Application.DoEvents()
            Catch oExp As Exception
                poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "设置SQL配置信息时出错.", "", False, True)
            End Try
        End Set
    End Property
#End Region

#Region "===== xp_cmdshell methods ====="
    '==============================================================================================
    'FUNCTION
    '  @brief         在SQL服务器上运行CMD指令
    '  @remark        要有SQL管理员权限才可使用
    '==============================================================================================
    Public Sub XP_CmdShell(ByRef oConn As SqlConnection, ByVal sCMD As String, Optional ByVal bShowException As Boolean = False)
        ' Wraps the connection in a new command, passes it with the text and flag to the
        ' XP_CmdShell overload that takes a command object, and disposes the command after that
        ' call returns.
        Try
            Dim oCmd As New SqlCommand
            oCmd.Connection = oConn
            XP_CmdShell(oCmd, sCMD, bShowException)
            oCmd.Dispose()
        Catch oExp As Exception
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "在SQL服务器上运行CMD指令时出错.", "", bShowException, True)
        End Try
    End Sub
    Public Sub XP_CmdShell(ByRef oConn As OleDbConnection, ByVal sCMD As String, Optional ByVal bShowException As Boolean = False)
        ' OleDb version. It builds a command on oConn and hands it to the command-based overload.
        Try
            Dim oCmd As New OleDbCommand
            oCmd.Connection = oConn
            XP_CmdShell(oCmd, sCMD, bShowException)
            oCmd.Dispose()
        Catch oExp As Exception
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "在SQL服务器上运行CMD指令时出错.", "", bShowException, True)
        End Try
    End Sub
    Public Sub XP_CmdShell(ByRef oConn As OdbcConnection, ByVal sCMD As String, Optional ByVal bShowException As Boolean = False)
        ' ODBC version. It builds a command on oConn and hands it to the command-based overload.
        Try
            Dim oCmd As New OdbcCommand
            oCmd.Connection = oConn
            XP_CmdShell(oCmd, sCMD, bShowException)
            oCmd.Dispose()
        Catch oExp As Exception
            poEx.Show(oExp, Reflection.MethodBase.GetCurrentMethod().Name, "在SQL服务器上运行CMD指令时出错.", "", bShowException, True)
        End Try
    End Sub

#End Region

#Region "===== Database Administration Functions ====="
    '==============================================================================================
    'FUNCTION
    '  @brief         Perform data base backup
    '==============================================================================================
    Public Function DataBaseBackup(ByVal sDBFile As String, ByVal sDBBackupPath As String, _
                                   Optional ByVal sDBBackupName As String = "", _
                                   Optional ByVal sMappedDrive As String = "", _
                                   Optional ByVal sMappedPath As String = "", _
                                   Optional ByVal sShareUserID As String = "", _
                                   Optional ByVal sShareUserPwd As String = "", _
                                   Optional ByVal bOverWrite As Boolean = True, Optional ByVal bShowException As Boolean = True) As Boolean
        ' File-copy backup. It optionally maps a network share to a drive letter, copies the
        ' database file into the backup folder, reports the outcome, then removes the mapping.
        ' Returns False on any precondition failure; otherwise it reaches True at the end.
        DataBaseBackup = False
        Try
            '-- 确保数据库源文件存在 ------------------------------------------------------------------
            If File.Exists(sDBFile) = False Then
                ' When the given path is not an existing file, the stored database name is tried
                ' as a file path instead. Only when both are missing does the method warn and
                ' return False.
                sDBFile = psDB_DatabaseName
            End If
            If File.Exists(sDBFile) = False Then
                If bShowException Then poEx.ShowMsg(psTitle, "源数据库文件不存在！", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                DataBaseBackup = False
                Exit Function
            End If
            Dim oProcess As New Process
            ' A trailing backslash is appended before the path goes through poEx.FmtPath. The full
            ' backup path is later built from this result.
            sDBBackupPath = poEx.FmtPath(sDBBackupPath & "\", "\", False)
            Dim sCMD As String
            ' Mapping runs only when both drive and share path are given. A hidden cmd.exe is fed
            ' commands through redirected standard input: first any existing mapping of that
            ' letter is deleted, then net use maps the share.
            If sMappedDrive <> "" And sMappedPath <> "" Then
                Try
                    oProcess.StartInfo.FileName = "cmd.exe"
                    oProcess.StartInfo.UseShellExecute = False
                    oProcess.StartInfo.RedirectStandardInput = True
                    oProcess.StartInfo.RedirectStandardOutput = True
                    oProcess.StartInfo.RedirectStandardError = True
                    oProcess.StartInfo.CreateNoWindow = True
                    oProcess.Start()
                    ' Only the first character is kept, and it must be a letter. Anything else
                    ' throws ArgumentException, and the catch below closes the process and returns
                    ' False before any copy.
                    sMappedDrive = sMappedDrive.Substring(0, 1)
                    If Not Char.IsLetter(sMappedDrive, 0) Then Throw New ArgumentException("sMappedDrive")
                    sCMD = "if exist " & sMappedDrive & " net use " & sMappedDrive & " /delete"
                    oProcess.StandardInput.WriteLine(sCMD)
                    ' Double quotes are stripped from the share path, password and user name, so
                    ' none of them can end the quoted argument early. The password follows the
                    ' path, and the user comes last as /user:, in the order net use accepts.
                    sCMD = "net use " & sMappedDrive & " """ & sMappedPath.Replace("""", "") & """"
                    If sShareUserPwd <> "" Then
                        sCMD &= " """ & sShareUserPwd.Replace("""", "") & """"
                    End If
                    If sShareUserID <> "" Then
                        sCMD &= " /user:""" & sShareUserID.Replace("""", "") & """"
                    End If
                    oProcess.StandardInput.WriteLine(sCMD)
                    oProcess.StandardInput.WriteLine("exit")
                    ' "exit" ends the shell, and waiting for it ensures the mapping is finished
                    ' before the backup folder is checked on the mapped drive.
                    oProcess.WaitForExit()
                Catch oExp As Exception
                    oProcess.Close()
                    oProcess.Dispose()
                    Return False
                End Try
            End If
            '-- 确保存储路径存在 --------------------------------------------------------------------
            If poEx.FolderExist(sDBBackupPath, True, bShowException) = False Then
                If bShowException Then poEx.ShowMsg(psTitle, "备份路径不存在，请指定一个正确的路径！", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                DataBaseBackup = False
                Exit Function
            End If
            '-- 使用数据库文件名作为默认的备份文件名 ------------------------------------------------
            If sDBBackupName = "" Then
                ' Default backup name: the file name without its extension, then an underscore,
                ' the current time in YYYYMMDD_HHNNSS form, and ".bak". For a source file
                ' shop.mdb, the result is shop_ followed by that timestamp and .bak.
                sDBBackupName = My.Computer.FileSystem.GetFileInfo(sDBFile).Name
                sDBBackupName = sDBBackupName.Replace(My.Computer.FileSystem.GetFileInfo(sDBFile).Extension, "")
                sDBBackupName &= "_" & poEx.FmtDateTime(Now, True, "YYYYMMDD_HHNNSS", False) & ".bak"
            End If
            '-- 指定数据库备份完整路径 --------------------------------------------------------------
            Dim sDBBackupFullPath As String = poEx.FmtPath(sDBBackupPath & "\" & sDBBackupName, "\", False)
            ' An empty result from FmtPath means no usable target path, so the method warns and
            ' returns False before copying.
            If sDBBackupFullPath = "" Then
                If bShowException Then poEx.ShowMsg(psTitle, "请指定完整的数据库备份路径及名称！", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                DataBaseBackup = False
                Exit Function
            End If
            ' An existing target with bOverWrite False stops the backup here. File.Copy would
            ' otherwise throw because the file already exists.
            If File.Exists(sDBBackupFullPath) And bOverWrite = False Then
                If bShowException Then poEx.ShowMsg(psTitle, "指定的数据库备份文件已存在，且传递了不覆盖的指令，备份操作被中止！", MessageBoxButtons.OK, MessageBoxIcon.Warning)
                DataBaseBackup = False
                Exit Function
            End If
            '-- 执行数据库备份 --------------------------------------------------------------------
            If poEx.FolderExist(sDBBackupPath, True, bShowException) Then
                ' The folder is checked again just before copying. File.Copy replaces an existing
                ' target only when bOverWrite is True.
                File.Copy(sDBFile, sDBBackupFullPath, bOverWrite)
            End If
            If bShowException Then
                ' Success is judged only by whether the target file exists, and is reported only
                ' when bShowException is True.
                If File.Exists(sDBBackupFullPath) Then
                    If bShowException Then
                        If sMappedDrive <> "" And sMappedPath <> "" Then
                            ' For display, the first two characters of the path, such as a drive
                            ' letter and colon, are replaced with the share path. A file written
                            ' to the mapped drive is then shown under its network location.
                            sDBBackupFullPath = poEx.FmtPath(sDBBackupFullPath.Replace(sDBBackupFullPath.Substring(0, 2), sMappedPath), "\", False)
                        End If
                        poEx.ShowMsg(psTitle, "数据库备份成功!" & vbCrLf & vbCrLf & "存储路径: " & sDBBackupFullPath, MessageBoxButtons.OK, MessageBoxIcon.Information)
                    End If
                Else
                    poEx.ShowMsg(psTitle, "数据库备份失败！", MessageBoxButtons.OK, MessageBoxIcon.Error)
                End If
            End If
            ' A second cmd session on the same Process object, reusing its StartInfo, removes the
            ' drive mapping. The process is killed if it has not exited, then closed; errors here
            ' are swallowed, so the backup result is not affected.
            If sMappedDrive <> "" And sMappedPath <> "" Then
                Try
                    sCMD = "if exist " & sMappedDrive & " net use " & sMappedDrive & " /delete"
                    oProcess.Start()
                    oProcess.StandardInput.WriteLine(sCMD)
                    oProcess.StandardInput.WriteLine("exit")
                    oProcess.WaitForExit()
                    If Not oProcess.HasExited Then
                        oProcess.Kill()
                    End If
                    oProcess.Close()
                Catch oExp As Exception
                    oProcess.Close()
                    oProcess.Dispose()
                End Try
            End If
            DataBaseBackup = True
        Catch oExp As Exception
            ' Unexpected errors are reported under the DataBaseBackup:Access label, and the method
            ' returns the False set at its start.
            poEx.Show(oExp, "DataBaseBackup:Access", "备份数据库时出错.", "", bShowException, True)
        End Try
    End Function

#End Region

End Class
