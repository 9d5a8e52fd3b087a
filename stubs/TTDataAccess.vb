' Stand-in for the outside TTDataAccess framework: SQLite (Microsoft.Data.Sqlite) in place of
' SQL Server, with only the members that THEMEPROCBS's data layer calls.
Imports Microsoft.Data.Sqlite

Namespace TTDataAccess.FRW.TTDataAccess
    ''' <summary>
    ''' Runs SQL on the database of the connection string in the environment variable
    ''' TTDATAACCESS_CONNSTR.
    ''' </summary>
    Public Class DAComCon
        ''' <summary>
        ''' The rows of strSQL as the DataSet's table "Table"; arrValues are bound in order to
        ''' @p0, @p1, ...
        ''' </summary>
        Public Function FnGetDataSet(ByVal strSQL As String, ByVal ParamArray arrValues() As Object) As DataSet
            Using objCon As New SqliteConnection(Environment.GetEnvironmentVariable("TTDATAACCESS_CONNSTR"))
                objCon.Open()
                Dim objCmd As SqliteCommand = objCon.CreateCommand()
                objCmd.CommandText = strSQL
                For intI = 0 To arrValues.Length - 1
                    objCmd.Parameters.AddWithValue("@p" & intI, arrValues(intI))
                Next
                Dim ds As New DataSet
                ds.Load(objCmd.ExecuteReader(), LoadOption.OverwriteChanges, "Table")
                Return ds
            End Using
        End Function

        ''' <summary>
        ''' The first value of strSQL's first row as text; "" when there is no row.
        ''' </summary>
        Public Function FnGetScalar(ByVal strSQL As String, ByVal ParamArray arrValues() As Object) As String
            Dim dtRows As DataTable = FnGetDataSet(strSQL, arrValues).Tables(0)
            If dtRows.Rows.Count = 0 Then Return ""
            Return dtRows.Rows(0).Item(0).ToString()
        End Function
    End Class
End Namespace
