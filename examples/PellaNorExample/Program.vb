''' <summary>
''' Opens the database named in db.config beside the program (the settings form comes up when it can't
''' connect), reads one value and backs the database up through the backup dialog.
''' </summary>
Module Program
    Sub Main()
        Dim oDB As New PellaNor.MsSQL("db.config")
        If Not oDB.ConnStatus Then Return
        Console.WriteLine("xp_cmdshell = " & oDB.ExecuteScalar(oDB.ConnectionSqlClient, "select value from sys.configurations where name='xp_cmdshell'"))
        Console.WriteLine("backup: " & oDB.DataBaseBackup(oDB.ConnectionSqlClient))
    End Sub
End Module
