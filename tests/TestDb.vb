Imports Microsoft.Data.Sqlite

''' <summary>
''' One test database made from the shipped Schema.sql: branches 001 and 002, their cashiers and
''' accounts, cashier C2 already entered in 001, and vaults of both branches.
''' </summary>
Module TestDb
    ReadOnly strConn As String = FnMakeDb()

    Private Function FnMakeDb() As String
        Dim strConn = "Data Source=" & Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString() & ".db")
        Using objCon As New SqliteConnection(strConn)
            objCon.Open()
            Dim objCmd = objCon.CreateCommand()
            objCmd.CommandText = File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "Schema.sql")) &
                "INSERT INTO CSH_mBranch VALUES ('001', 'Main'), ('002', 'East');
                INSERT INTO CSH_mCashier VALUES ('001', 'C1', 'Asha'), ('001', 'C2', 'Ravi'), ('002', 'C3', 'Meena');
                INSERT INTO CSH_mAccount VALUES ('A1', '001', 'Cash One', 'P1'), ('A3', '002', 'Cash Three', 'P2');
                INSERT INTO CSH_tCashierEntity VALUES ('001', 'C2', 'A1', 'P1');
                INSERT INTO CSH_tVault VALUES ('001', '2026-12-14', 'C'), ('001', '2026-12-15', 'O'), ('002', '2026-12-14', 'C');"
            objCmd.ExecuteNonQuery()
        End Using
        Return strConn
    End Function

    ''' <summary>
    ''' Points the data access at the test database.
    ''' </summary>
    Public Sub FnUseDb()
        Environment.SetEnvironmentVariable("TTDATAACCESS_CONNSTR", strConn)
    End Sub
End Module
