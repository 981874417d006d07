' Reads, builds and saves database connection settings kept in an XML file whose root element is
' DB. FmtConfigFile turns a bare or relative name into a full path for that file, and psConfigFile
' must hold such a path before GetDatabaseInfo reads each element into the module's ps fields and
' builds psConnectionString through GetConnectionStringA. GetConnectionStringA fills any blank
' argument from those same fields, so they act as shared defaults for every caller. SaveConfigA
' writes settings back, sealing the password in the order opposite to the one GetDatabaseInfo
' unwraps it, and CreateMsDBConfigFile writes a starter file with the same element names.
Imports System.IO
Imports System.IO.Path
Imports System.Data.SqlClient
Imports System.Runtime.InteropServices

Imports MilaRa

Module Mod_DB
  ''' <summary>
  ''' Shared helper used here both to build paths from AppPath and to report every caught exception.
  ''' </summary>
  Friend poEx As New MilaRa.Handling("DB")

  ''' <summary>
  ''' Full path of the XML settings file; GetDatabaseInfo and both SaveConfigA overloads read it, so
  ''' it must be set before either is called.
  ''' </summary>
  Friend psConfigFile As String
  Friend psConnectionString As String

  '-----------------------------------------------------------------
  '功能：数据库服务器配置
  Friend psDB_Driver As String = "SqlClient"
  Friend psDB_ServerName As String  '数据库服务器名称或IP地址
  Friend psDB_ServerPort As String  '数据库服务器端口
  Friend psDB_DatabaseName As String  '数据库名称
  Friend psDB_UID As String  '用户名称
  Friend psDB_PWD As String   '密码
  Friend psDB_ConnectionTimeout As String  '连接超时
  ''' <summary>
  ''' Kept as the text "0" or "1" for writing to the file, while pbDB_NTAuthentication below holds
  ''' the same setting as a Boolean for building the connection string.
  ''' </summary>
  Friend psDB_NTAuthentication As String  '身份验证
  Friend pbDB_NTAuthentication As Boolean  '身份验证

  '-----------------------------------------------------------------
  '功能：数据库备份配置
  Friend psDB_Bak_DatabaseName As String = "" '数据库名称
  Friend psDB_Bak_BackupPath As String = "" '数据库备份目录
  Friend psDB_Bak_BackupName As String = "" '备份的文件名称,Access和SQLServer2000时备份文件的扩展名可以自己定义，其它扩展名的不能定义。

  '-----------------------------------------------------------------
  '功能：备份数据库时使用逻辑驱动器
  Friend psDB_Bak_MappedDrive As String = "" '映射之后的逻辑驱动器

  '-----------------------------------------------------------------
  '功能：备份数据库时使用网络驱动器
  Friend psDB_Bak_MappedPath As String = "" '映射之后的网络路径

  '-----------------------------------------------------------------
  '功能：备份数据库时使用远程共享用户名称
  Friend psDB_Bak_ShareUserID As String = ""
  Friend psDB_Bak_ShareUserPwd As String = ""

  '-----------------------------------------------------------------
  '功能：备份数据库时使用压缩
  Friend pbDB_Bak_CheckSum As Boolean = True
  Friend pbDB_Bak_Differential As Boolean = True
  Friend pbDB_Bak_Compression As Boolean = True
  Friend pbDB_Bak_OverWrite As Boolean = True

  ''' <summary>
  ''' The branches are tried in order. For example, "db.config" with no colon or slash goes under
  ''' AppPath, or under AppPath\App_Data when psModel is BS, B/S or WEB. "conf\db.config" is joined
  ''' to AppPath. "C:\x\db.config" is only formatted, and "C:/x/db.config" is returned as is.
  ''' Because IndexOf(":") &gt; 0 is tested, a colon in the very first position does not count as a
  ''' drive.
  ''' </summary>
  Public Function FmtConfigFile(Optional ByVal sConfigFile As String = "db.config") As String
    Dim sFile As String = sConfigFile
    Try
      ' An empty name falls back to the default file name and is then placed exactly as a bare
      ' name would be.
      If sConfigFile = "" Then
        sConfigFile = "db.config"
        Select Case psModel.ToUpper
          Case "BS", "B/S", "WEB"
            sFile = poEx.FmtPath(poEx.AppPath & "\App_Data\" & sConfigFile, "\\", False)
          Case Else
            sFile = poEx.FmtPath(poEx.AppPath & "\" & sConfigFile, "\\", False)
        End Select
      ElseIf sConfigFile.IndexOf(":") < 0 And sConfigFile.IndexOf("\") < 0 And sConfigFile.IndexOf("/") < 0 Then
        Select Case psModel.ToUpper
          Case "BS", "B/S", "WEB"
            sFile = poEx.FmtPath(poEx.AppPath & "\App_Data\" & sConfigFile, "\\", False)
          Case Else
            sFile = poEx.FmtPath(poEx.AppPath & "\" & sConfigFile, "\\", False)
        End Select
      ElseIf sConfigFile.IndexOf(":") > 0 And sConfigFile.IndexOf("\") > 0 Then
        sFile = poEx.FmtPath(sConfigFile, "\\", False)
      ElseIf sConfigFile.StartsWith("\\") Then
        ' A network path (\\server\share\...) is returned unchanged.
        sFile = sConfigFile
      ElseIf sConfigFile.IndexOf(":") < 0 And sConfigFile.IndexOf("\") >= 0 Then
        sFile = poEx.FmtPath(poEx.AppPath & "\" & sConfigFile, "\\", False)
      ElseIf sConfigFile.IndexOf(":") > 0 And sConfigFile.IndexOf("/") > 0 Then
        sFile = sConfigFile
      Else
        sFile = poEx.FmtPath(sConfigFile, "\\", False)
      End If
    Catch oEx As Exception
      sFile = sConfigFile
    End Try
    Return sFile
  End Function

  '功能：获得SQL语句的类型
  Public Function GetSqlCommand(ByVal sSQL As String) As String
    Dim sCommand As String = ""
    Try
      sSQL = sSQL.Trim
      ' Takes the first word of the trimmed statement, so "  select * from t" gives "select". A
      ' statement with no space, such as "COMMIT", makes IndexOf return -1 and Substring throw,
      ' and the catch turns that into "".
      sCommand = sSQL.Substring(0, sSQL.IndexOf(" ")).Trim
    Catch oEx As Exception
      sCommand = ""
    End Try
    Return sCommand
  End Function

  '功能：获得连接信息
  Public Sub GetDatabaseInfo()
    Try
      ' Each element falls back to the default given here when it is missing, so port, timeout and
      ' NTAuthentication read as "0" rather than empty.
      psDB_Driver = GetXmlElement(psConfigFile, "/DB/Driver", "", False)
      psDB_ServerName = GetXmlElement(psConfigFile, "/DB/ServerName", "", False)
      psDB_ServerPort = GetXmlElement(psConfigFile, "/DB/ServerPort", "0", False)
      psDB_DatabaseName = GetXmlElement(psConfigFile, "/DB/DatabaseName", "", False)
      psDB_UID = GetXmlElement(psConfigFile, "/DB/UID", "", False)
      ' The password is unwrapped in the reverse order of saving: DeDes first, then
      ' QualanixDeCrypt1, mirroring EnDes(QualanixEnCrypt1(...)) in SaveConfigA.
      psDB_PWD = QualanixDeCrypt1(DeDes(GetXmlElement(psConfigFile, "/DB/PWD", "", False), False))
      psDB_ConnectionTimeout = GetXmlElement(psConfigFile, "/DB/ConnectionTimeout", "0", False)
      psDB_NTAuthentication = GetXmlElement(psConfigFile, "/DB/NTAuthentication", "0", False)

      ' Any value other than exactly "0" is normalised to "1", so a later SaveConfigA always
      ' writes back one of those two values.
      If psDB_NTAuthentication = "0" Then
        pbDB_NTAuthentication = False
      Else
        psDB_NTAuthentication = "1"
        pbDB_NTAuthentication = True
      End If
      ' Only the timeout and the Windows-authentication flag are passed. Driver, server, port,
      ' database, user and password are left blank, so GetConnectionStringA takes them from the
      ' fields filled above.
      psConnectionString = GetConnectionStringA(sDB_ConnectionTimeout:=psDB_ConnectionTimeout, bDB_NTAuthentication:=pbDB_NTAuthentication)
    Catch oEx As Exception
      poEx.Show(oEx, System.Reflection.MethodBase.GetCurrentMethod().Name, "获取数据库配置信息时出错.", "", True, True)
    End Try
  End Sub

  '功能：将数据库配置信息转换成连接字串
  Public Function GetConnectionStringA(Optional ByVal sDB_Driver As String = "", Optional ByVal sDB_ServerName As String = "", Optional ByVal sDB_ServerPort As String = "0", Optional ByVal sDB_DatabaseName As String = "", Optional ByVal sDB_UID As String = "", Optional ByVal sDB_PWD As String = "", Optional ByVal sDB_ConnectionTimeout As String = "0", Optional ByVal bDB_NTAuthentication As Boolean = False) As String
    Dim sConnect As String = ""

    Try
      Dim sCon As String = ""
      Dim sTimeOut As String = ""
      Dim sPort As String = ""

      If sDB_Driver.Trim <> "" Then
      Else
        sDB_Driver = psDB_Driver
      End If

      If sDB_ServerName.Trim <> "" Then
      Else
        sDB_ServerName = psDB_ServerName
      End If

      ' The port is replaced by the module value when the argument is not numeric or is "0", but
      ' only if the module value is itself numeric.
      If (Not IsNumeric(sDB_ServerPort.Trim) Or sDB_ServerPort = "0") And IsNumeric(psDB_ServerPort.Trim) Then
        sDB_ServerPort = psDB_ServerPort
      End If

      If sDB_DatabaseName.Trim <> "" Then
      Else
        sDB_DatabaseName = psDB_DatabaseName
      End If

      If sDB_UID.Trim <> "" Then
      Else
        sDB_UID = psDB_UID
      End If

      If sDB_PWD.Trim <> "" Then
      Else
        sDB_PWD = psDB_PWD
      End If

      If IsNumeric(sDB_ConnectionTimeout.Trim) Then
      Else
        sDB_ConnectionTimeout = psDB_ConnectionTimeout
      End If


      ' A port is joined to the server with a comma, so a server "db1" and port "1433" become
      ' "Data Source=db1,1433". A port of "0" adds nothing.
      If IsNumeric(sDB_ServerPort) And sDB_ServerPort > "0" Then
        sPort = "," & sDB_ServerPort
      End If

      If IsNumeric(sDB_ConnectionTimeout) And sDB_ConnectionTimeout <> "0" Then
        sTimeOut = "Connect Timeout=" & sDB_ConnectionTimeout & ";"
      End If

      ' Integrated Security is appended after the User ID and Password pairs rather than replacing
      ' them.
      If bDB_NTAuthentication = True Then
        sCon = "Integrated Security=SSPI;"
      End If

      ' Driver names are matched without regard to case and agree with the
      ' Qualanix_S_DatabaseDrive constants.
      Select Case sDB_Driver.ToUpper
        Case "SqlClient".ToUpper
          ' With server "db1", port "1433", database "Sales", user "u", password "p", timeout "30"
          ' and no Windows authentication, the result is "Data Source=db1,1433;Initial
          ' Catalog=Sales;User ID=u;Password=p;Connect Timeout=30;".
          sConnect = "Data Source=" & sDB_ServerName & sPort & ";Initial Catalog=" & sDB_DatabaseName & ";User ID=" & sDB_UID & ";Password=" & sDB_PWD & ";" & sCon & sTimeOut
        Case "SqlLocalDB".ToUpper
          ' The port is not used here, and the database name is passed as the file to attach
          ' instead of a catalog.
          sConnect = "Data Source=" & sDB_ServerName & ";AttachDbFileName=" & sDB_DatabaseName & ";User ID=" & sDB_UID & ";Password=" & sDB_PWD & ";" & sCon & sTimeOut
        Case "SqlExpress".ToUpper
          sConnect = "Data Source=" & sDB_ServerName & sPort & ";Initial Catalog=" & sDB_DatabaseName & ";User ID=" & sDB_UID & ";Password=" & sDB_PWD & ";" & sCon & sTimeOut
        Case "OleDb".ToUpper
          sConnect = "Provider=Sqloledb;Data Source=" & sDB_ServerName & sPort & ";Initial Catalog=" & sDB_DatabaseName & ";User ID=" & sDB_UID & ";Password=" & sDB_PWD & ";" & sCon & sTimeOut
        Case "ODBC".ToUpper
          ' The server name is used as the ODBC data source name, and the port is not used.
          sConnect = "DSN=" & sDB_ServerName & ";DATABASE=" & sDB_DatabaseName & ";UID=" & sDB_UID & ";PWD=" & sDB_PWD & ";" & sCon & sTimeOut
        Case "Access".ToUpper
          Dim sFile As String = sDB_DatabaseName

          ' A name holding a colon, or starting with two backslashes, is kept as given. Any other
          ' name is joined to AppPath.
          If sFile.IndexOf(":") > 0 Or sFile.Substring(0, 2) = "\\" Then
          Else
            sFile = poEx.FmtPath(poEx.AppPath & "\" & sDB_DatabaseName, "\", False)
          End If

          ' When the file is not found, AppPath and then AppPath\App_Data are tried. The App_Data
          ' path is kept even if it does not exist either.
          If File.Exists(sFile) Then
          Else
            '如果没有这样的文件
            sFile = poEx.FmtPath(poEx.AppPath & "\" & sDB_DatabaseName, "\", False)
            If File.Exists(sFile) Then
            Else
              '如果没有这样的文件
              sFile = poEx.FmtPath(poEx.AppPath & "\App_Data\" & sDB_DatabaseName, "\", False)
            End If
          End If

          ' The resolved path is written back to the shared field, so a later parameterless
          ' SaveConfigA stores the full path in the file.
          psDB_DatabaseName = sFile
          ' The Access string leaves out the port, the timeout and Integrated Security, whatever
          ' was passed.
          sConnect = "Provider=Microsoft.Jet.OLEDB.4.0;Data Source=" & sFile & ";User ID=" & sDB_UID & ";Password=" & sDB_PWD & ";Persist Security Info=False;"
        Case Else
          ' An unrecognised driver name yields an empty connection string rather than an error.
          sConnect = ""
      End Select

    Catch oEx As Exception
      poEx.Show(oEx, System.Reflection.MethodBase.GetCurrentMethod().Name, "将数据库配置信息转换成连接字串时出错.", "", True, True)
    End Try
    Return sConnect
  End Function

  '功能：保存配置信息
  Public Function SaveConfigA(Optional ByVal bShowException As Boolean = False) As Boolean
    Try
      Dim bResult As Boolean = True

      '判断文件是否存在
      If File.Exists(psConfigFile) Then
        '如存在则进行赋值
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "Driver", psDB_Driver, True, False)
        ' VB's And does not short-circuit, so every element is still written after an earlier
        ' write fails, and the result is True only if all of them succeeded.
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "ServerName", psDB_ServerName, True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "ServerPort", psDB_ServerPort, True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "DatabaseName", psDB_DatabaseName, True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "UID", psDB_UID, True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "PWD", EnDes(QualanixEnCrypt1(psDB_PWD), False), True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "ConnectionTimeout", psDB_ConnectionTimeout, True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "NTAuthentication", psDB_NTAuthentication, True, False)
      Else
        ' A missing settings file is not created here, and the call simply returns False.
        ' CreateMsDBConfigFile is the method that makes the file.
        bResult = False
      End If
      Return bResult
    Catch oEx As Exception
      poEx.Show(oEx, System.Reflection.MethodBase.GetCurrentMethod().Name, "保存配置信息时出错.", "", bShowException, True)
      Return False
    End Try
  End Function
  '功能：保存配置信息
  Public Function SaveConfigA( _
         Optional ByVal sDB_Driver As String = "", _
         Optional ByVal sDB_ServerName As String = "", _
         Optional ByVal sDB_ServerPort As String = "0", _
         Optional ByVal sDB_DatabaseName As String = "", _
         Optional ByVal sDB_UID As String = "", _
         Optional ByVal sDB_PWD As String = "", _
         Optional ByVal sDB_ConnectionTimeout As String = "0", _
         Optional ByVal bDB_NTAuthentication As Boolean = False, _
         Optional ByVal bShowException As Boolean = False) As Boolean
    Try
      Dim bResult As Boolean = True

      '判断文件是否存在
      If File.Exists(psConfigFile) Then
        '如存在则进行赋值
        Dim sNTAuthentication As String = "0"
        If bDB_NTAuthentication = True Then sNTAuthentication = "1"

        ' Unlike GetConnectionStringA, blank arguments are written as they are with no fallback to
        ' the module fields, and the fields and psConnectionString stay unchanged until
        ' GetDatabaseInfo runs again.
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "Driver", sDB_Driver, True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "ServerName", sDB_ServerName, True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "ServerPort", sDB_ServerPort, True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "DatabaseName", sDB_DatabaseName, True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "UID", sDB_UID, True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "PWD", EnDes(QualanixEnCrypt1(sDB_PWD), False), True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "ConnectionTimeout", sDB_ConnectionTimeout, True, False)
        bResult = bResult And SetXmlElement(psConfigFile, "/DB", "NTAuthentication", sNTAuthentication, True, False)
      Else
        bResult = False
      End If
      Return bResult
    Catch oEx As Exception
      poEx.Show(oEx, System.Reflection.MethodBase.GetCurrentMethod().Name, "保存配置信息时出错.", "", bShowException, True)
      Return False
    End Try
  End Function

  '功能：创建配置文件
  Public Function CreateMsDBConfigFile(ByVal sConfigFile As String, Optional ByVal bShowException As Boolean = False) As Boolean
    ' The element names and paths match the ones GetDatabaseInfo reads. The defaults are the
    ' SqlClient driver on server "(local)", with port, timeout and NTAuthentication all set to
    ' "0".
    Dim sConfig As String = ""
    sConfig += "<DB>" & vbCrLf
    sConfig += "<Driver>SqlClient</Driver>" & vbCrLf
    sConfig += "<ServerName>(local)</ServerName>" & vbCrLf
    sConfig += "<ServerPort>0</ServerPort>" & vbCrLf
    sConfig += "<DatabaseName></DatabaseName>" & vbCrLf
    sConfig += "<UID></UID>" & vbCrLf
    sConfig += "<PWD></PWD>" & vbCrLf
    sConfig += "<ConnectionTimeout>0</ConnectionTimeout>" & vbCrLf
    sConfig += "<NTAuthentication>0</NTAuthentication>" & vbCrLf
    sConfig += "</DB>" & vbCrLf

    Dim bResult As Boolean = CreateXML(sConfigFile, sConfig, True, bShowException)
    Return bResult
  End Function

#Region "数据库配置信息"
  ''' <summary>
  ''' Holds only constants, so callers use it through its type name and never need an instance.
  ''' </summary>
  Public Structure Qualanix_S_DatabaseDrive
    Public Const sSqlClient As String = "SqlClient"
    Public Const sSqlLocalDB As String = "SqlLocalDB"
    Public Const sSqlExpress As String = "SqlExpress"
    Public Const sOleDb As String = "OleDb"
    Public Const sODBC As String = "ODBC"
    Public Const sAccess As String = "Access"
  End Structure
#End Region
End Module
