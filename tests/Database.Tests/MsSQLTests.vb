Imports System.IO
Imports System.Reflection
Imports System.Xml.Linq
Imports PellaNor

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>MsSQL as a calling program uses it, against the SQL Server stand-in started on 127.0.0.1.</summary>
Public Class MsSQLTests
    Implements IDisposable

    Private ReadOnly psDir As String = Path.Combine(Path.GetTempPath(), "db_" & Guid.NewGuid.ToString("N")) & "/"
    Private ReadOnly poServer As New SqlServerStandIn("sa", "s3cret")

    Public Sub New()
        ' The settings and backup forms opened through AnswerDialog need the resource reader for
        ' their icons; repeated calls return at once.
        RedirectResourceReader()
        Directory.CreateDirectory(psDir)
        ' Database errors are logged through Mod_DB.poEx, so its log path is pointed at this
        ' test's folder.
        GetType(MilaRa.Handling).GetField("psAppPath", BindingFlags.NonPublic Or BindingFlags.Instance).SetValue(Mod_DB.poEx, psDir)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        poServer.Dispose()
        Directory.Delete(psDir, True)
    End Sub

    ''' <summary>A db.config that reaches the stand-in (or, through ODBC, the data source PellaNorTest that .ci/run sets up).</summary>
    Private Function Config(Optional ByVal sPassword As String = "s3cret", Optional ByVal bOdbc As Boolean = False) As String
        ' The file is written with an empty PWD. The MsSQL built next loads it, and SaveConfigA
        ' then writes the password set afterwards, so the file holds it the way the program saves
        ' it rather than as plain text.
        Dim sFile As String = psDir & "db.config"
        File.WriteAllText(sFile, If(bOdbc, "<DB><Driver>ODBC</Driver><ServerName>PellaNorTest</ServerName><ServerPort>0</ServerPort><UID>tester</UID>",
                                    "<DB><Driver>SqlClient</Driver><ServerName>127.0.0.1</ServerName><ServerPort>" & poServer.Port & "</ServerPort><UID>sa</UID>") &
                          "<DatabaseName>sales</DatabaseName><PWD></PWD><ConnectionTimeout>5</ConnectionTimeout><NTAuthentication>0</NTAuthentication></DB>")
        Dim m As New MsSQL(sFile, False, False)
        Mod_DB.psDB_PWD = sPassword
        Mod_DB.SaveConfigA(False)
        Return sFile
    End Function

    <Fact>
    Public Sub MissingConfigIsCreatedAndTheSettingsFormFixesTheConnection()
        Dim sFile As String = psDir & "db.config"
        AnswerDialog(Of Frm_MsSQL)(Sub(f)
                                       Assert.Equal("(local)", f.txtServerName.Text)
                                       f.txtServerName.Text = "127.0.0.1"
                                       f.txtServerPort.Text = poServer.Port.ToString
                                       f.txtDatabaseName.Text = "sales"
                                       f.txtUID.Text = "sa"
                                       f.txtPWD.Text = "s3cret"
                                       f.txtConnectionTimeout.Text = "5"
                                       f.btnOK.PerformClick()
                                   End Sub)
        Dim m As New MsSQL(sFile, True, True)
        Assert.True(m.ConnStatus)
        Dim oConfig As XElement = XDocument.Load(sFile).Root
        Assert.Equal("127.0.0.1", oConfig.Element("ServerName").Value)
        ' The saved password is present but not as the plain text that was typed.
        Assert.NotEqual("", oConfig.Element("PWD").Value)
        Assert.DoesNotContain("s3cret", File.ReadAllText(sFile))
        ' what the user saved is used for the next open, without the form
        Dim m2 As New MsSQL(sFile, True, False)
        Assert.True(m2.ConnStatus)
        Assert.Equal("15.00.2000", m2.GetDatabaseVersion(m2.ConnectionSqlClient))
    End Sub

    <Fact>
    Public Sub ConfigSettingsReachTheConnectionStringAndAreSavedAsText()
        Dim sFile As String = psDir & "db.config"
        ' The file lacks port, UID and PWD; NTAuthentication 1 alone makes the connection string
        ' use integrated security.
        File.WriteAllText(sFile, "<DB><Driver>SqlClient</Driver><ServerName>127.0.0.1</ServerName><ConnectionTimeout>5</ConnectionTimeout><NTAuthentication>1</NTAuthentication></DB>")
        Dim m As New MsSQL(sFile, False, False)
        Assert.Contains("Integrated Security=SSPI;", m.ConnectionString())
        ' a setting missing from the file is added with its text as it is
        Mod_DB.psDB_DatabaseName = "R&D <2026>"
        Assert.True(Mod_DB.SaveConfigA(False))
        ' The ampersand and angle brackets come back unchanged after the XML round trip.
        Assert.Equal("R&D <2026>", XDocument.Load(sFile).Root.Element("DatabaseName").Value)
    End Sub

    <Fact>
    Public Sub QueryHelpersOnSqlClient()
        Dim m As New MsSQL(Config(), True, False)
        Assert.True(m.ConnStatus)
        ' ExecuteScalar returns the first column of the first row as a string.
        Assert.Equal("0", m.ExecuteScalar(m.ConnectionSqlClient, "select value from sys.configurations where name='xp_cmdshell'"))
        Assert.True(m.ExecuteNonQuery(m.ConnectionSqlClient, "sp_configure 'show advanced options',1"))
        Assert.False(m.ExecuteNonQuery(m.ConnectionSqlClient, "drop table orders", False))
        Dim dt As New DataTable
        Assert.True(m.DataTableFill(m.ConnectionSqlClient, dt, "select name, value from sys.configurations"))
        Assert.Equal(3, dt.Rows.Count)
        Dim ds As New DataSet
        ' The two numbers are the zero-based start row and the row count, as the ODBC test
        ' confirms: from 3 rows, (1,1) gives one row in the table named "cfg".
        Assert.True(m.DataSetFill(m.ConnectionSqlClient, ds, "select name from sys.configurations", 1, 1, "cfg"))
        Assert.Equal(1, ds.Tables("cfg").Rows.Count)
        Dim da As New SqlClient.SqlDataAdapter
        Assert.True(m.CreateDataAdapter(m.ConnectionSqlClient, da, "select name from sys.configurations"))
        ' The adapter accepts the SELECT but refuses "exec x".
        Assert.False(m.CreateDataAdapter(m.ConnectionSqlClient, da, "exec x"))
        ' ExecuteQuery hands back an open reader that the caller must dispose.
        Using r As SqlClient.SqlDataReader = m.ExecuteQuery(m.ConnectionSqlClient, "select name from sys.configurations where name='xp_cmdshell'")
            Assert.True(r.Read())
            Assert.Equal("xp_cmdshell", r.GetString(0))
        End Using
    End Sub

    <Fact>
    Public Sub QueryHelpersOnOdbcAgainstMariaDB()
        ' The ODBC config points at the PellaNorTest data source with password "pw".
        Dim m As New MsSQL(Config("pw", True), True, False)
        Assert.True(m.ConnStatus)
        Assert.StartsWith("10.", m.GetDatabaseVersion(m.ConnectionOdbc))
        Assert.True(m.ExecuteNonQuery(m.ConnectionOdbc, "create or replace table orders (id int primary key, item varchar(20))"))
        Assert.True(m.ExecuteNonQuery(m.ConnectionOdbc, "insert into orders values (1, 'pen'), (2, 'ink'), (3, 'pad')"))
        ' A second row with id 1 breaks the primary key, so the call returns False.
        Assert.False(m.ExecuteNonQuery(m.ConnectionOdbc, "insert into orders values (1, 'again')", False))
        Assert.Equal("3", m.ExecuteScalar(m.ConnectionOdbc, "select count(*) from orders"))
        Dim dt As New DataTable
        ' Start 1 and count 2 over ids 1, 2 and 3 skip "pen" and keep "ink" and "pad".
        Assert.True(m.DataTableFill(m.ConnectionOdbc, dt, "select * from orders order by id", 1, 2))
        Assert.Equal({"ink", "pad"}, dt.Rows.Cast(Of DataRow).Select(Function(r) r("item").ToString).ToArray)
        Dim ds As New DataSet
        Assert.True(m.DataSetFill(m.ConnectionOdbc, ds, "select item from orders", , , "o"))
        Assert.Equal(3, ds.Tables("o").Rows.Count)
        ' adapters made by CreateDataAdapter are used as they come: the SELECT fills, the UPDATE changes a row
        Dim da As New Odbc.OdbcDataAdapter
        Assert.True(m.CreateDataAdapter(m.ConnectionOdbc, da, "select id, item from orders order by id"))
        ' The second call adds the UPDATE to the same adapter without losing the SELECT: Fill
        ' still returns 3 rows.
        Assert.True(m.CreateDataAdapter(m.ConnectionOdbc, da, "update orders set item = 'pencil' where id = 1"))
        Dim oTable As New DataTable
        Assert.Equal(3, da.Fill(oTable))
        oTable.Rows(0)("item") = "changed"
        ' Update runs the fixed UPDATE once for the one changed row, so the database gets "pencil"
        ' and not the "changed" set in the table.
        Assert.Equal(1, da.Update(oTable))
        Assert.Equal("pencil", m.ExecuteScalar(m.ConnectionOdbc, "select item from orders where id = 1"))
        Using r As Odbc.OdbcDataReader = m.ExecuteQuery(m.ConnectionOdbc, "select item from orders where id = 2")
            Assert.True(r.Read())
            Assert.Equal("ink", r.GetString(0))
        End Using
    End Sub

    <Fact>
    Public Sub WrongPasswordLeavesTheConnectionClosed()
        Dim m As New MsSQL(Config("wrong"), True, False)
        Assert.False(m.ConnStatus)
        Assert.Contains(poServer.Lines(), Function(s) s = "login refused: sa")
    End Sub

    <Fact>
    Public Sub SpConfigureAndXpCmdShell()
        Dim m As New MsSQL(Config(), True, False)
        ' SP_Configure is a property with parameters, and setting it runs sp_configure; advanced
        ' options are switched on first because xp_cmdshell is one of them.
        m.SP_Configure(m.ConnectionSqlClient, "show advanced options") = "1"
        m.SP_Configure(m.ConnectionSqlClient, "xp_cmdshell") = "1"
        Assert.Equal("1", m.SP_Configure(m.ConnectionSqlClient, "xp_cmdshell"))
        m.XP_CmdShell(m.ConnectionSqlClient, "dir c:\")
        Assert.Contains("xp_cmdshell: dir c:\", poServer.Lines())
    End Sub

    <Fact>
    Public Sub InteractiveBackupWritesTheFileOnTheServerAndKeepsItsSettings()
        Dim m As New MsSQL(Config(), True, False)
        Directory.CreateDirectory(psDir & "bak")
        ' an empty backup path is refused with its message, then the filled form backs up and says so
        Dim asMessages As New List(Of String)
        ' The first OK is pressed with an empty path; its refusal message box is answered by a
        ' callback that records the text, fills the form, arms a second answer for the success box
        ' and presses OK again.
        AnswerDialog(Of Frm_DB_Backup)(Sub(f)
                                           f.txtBackupPath.Text = ""
                                           AnswerMessageBox(Sub(sText)
                                                                asMessages.Add(sText)
                                                                f.txtBackupPath.Text = psDir & "bak"
                                                                f.txtBackupName.Text = "sales.bak"
                                                                f.chkSaveBackupConfig.Checked = True
                                                                f.chkCompression.Checked = True
                                                                AnswerMessageBox(AddressOf asMessages.Add)
                                                                f.btnOK.PerformClick()
                                                            End Sub)
                                           f.btnOK.PerformClick()
                                       End Sub)
        Assert.True(m.DataBaseBackup(m.ConnectionSqlClient))
        Assert.StartsWith("[备份路径]为必填项", asMessages(0))
        Assert.StartsWith("数据库备份成功!", asMessages(1))
        Dim sBackup As String = File.ReadAllText(psDir & "bak/sales.bak")
        Assert.Contains("Database: sales", sBackup)
        Assert.Contains("Options: INIT, CHECKSUM, COMPRESSION", sBackup)
        ' the saved settings come back next time
        AnswerDialog(Of Frm_DB_Backup)(Sub(f)
                                           Assert.Equal(psDir & "bak", f.txtBackupPath.Text)
                                           Assert.True(f.chkCompression.Checked)
                                           f.btnClose.PerformClick()
                                       End Sub)
        Assert.False(m.DataBaseBackup(m.ConnectionSqlClient))
    End Sub

    <Fact>
    Public Sub BackupThroughAMappedShareTurnsXpCmdShellOnAndReleasesTheDrive()
        Dim m As New MsSQL(Config(), True, False)
        ' The share is mapped to Z: through xp_cmdshell before the backup and released afterwards;
        ' an empty file name gives sales_<time>.bak, and the flags given here lead to NOINIT and
        ' DIFFERENTIAL.
        Assert.True(m.DataBaseBackup(m.ConnectionSqlClient, "sales", psDir, "", "Z:", "\\nas\backup", "bk", "pw", False, True, False, False, False))
        Dim asLines As String() = poServer.Lines()
        Assert.Contains("xp_cmdshell: net use Z: ""\\nas\backup"" ""pw"" /user:""bk""", asLines)
        Assert.Contains("xp_cmdshell: net use Z: /delete", asLines)
        Dim sFile As String = Directory.GetFiles(psDir, "sales_*.bak").Single
        Assert.Contains("Options: NOINIT, DIFFERENTIAL", File.ReadAllText(sFile))
        ' A target folder that does not exist makes the backup return False.
        Assert.False(m.DataBaseBackup(m.ConnectionSqlClient, "sales", psDir & "missing", "x.bak", "", "", "", "", True, False, False, True, False))
    End Sub

    <Fact>
    Public Sub FileDatabaseBackupCopiesWithATimeStampedName()
        Dim m As New MsSQL(Config(), False, False)
        File.WriteAllText(psDir & "shop.mdb", "data")
        ' With an empty name, the copy goes into the new "copies" folder as
        ' shop_yyyyMMdd_HHmmss.bak.
        Assert.True(m.DataBaseBackup(psDir & "shop.mdb", psDir & "copies", "", "", "", "", "", True, False))
        Dim sCopy As String = Directory.GetFiles(psDir & "copies").Single
        StringAssert(Path.GetFileName(sCopy))
        Assert.Equal("data", File.ReadAllText(sCopy))
        ' Asking again for the name that now exists, with these flags, returns False.
        Assert.False(m.DataBaseBackup(psDir & "shop.mdb", psDir & "copies", Path.GetFileName(sCopy), "", "", "", "", False, False))
    End Sub

    Private Shared Sub StringAssert(ByVal sName As String)
        Assert.Matches("^shop_\d{8}_\d{6}\.bak$", sName)
    End Sub
End Class
