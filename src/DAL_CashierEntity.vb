''' <summary>
''' The cashier-entry lookups of BL_CashierEntity.
''' </summary>
Public Class DAL_CashierEntity
    Dim objCon As New TTDataAccess.FRW.TTDataAccess.DAComCon

    ''' <summary>
    ''' The name of cashier CashierID in branch BrID; "" when the branch has no such cashier.
    ''' </summary>
    Public Function Fnchkcashid(ByVal struniqueid As String, ByVal BrID As String, ByVal CashierID As String) As String
        Try
            Return objCon.FnGetScalar("SELECT CashierName FROM CSH_mCashier WHERE BrID = @p0 AND CashierID = @p1", BrID, CashierID)
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' Slot 0 is "0" when branch BrID has no account AcctID; else "-1", with slot 1 the account
    ''' row (AcctName, PrdID) as DataSet XML.
    ''' </summary>
    Public Function FnchkAcctid(ByVal struniqueid As String, ByVal AcctID As String, ByVal BrID As String) As String()
        Try
            Dim dsAcct As DataSet = objCon.FnGetDataSet("SELECT AcctName, PrdID FROM CSH_mAccount WHERE AcctID = @p0 AND BrID = @p1", AcctID, BrID)
            If dsAcct.Tables(0).Rows.Count = 0 Then Return {"0", ""}
            Return {"-1", dsAcct.GetXml()}
        Catch
            Throw
        End Try
    End Function

    ''' <summary>
    ''' "" when CSH_tCashierEntity already holds cashier CashierID in branch BrID, else CashierID.
    ''' </summary>
    Public Function FnchkCombinationExistancy(ByVal struniqueid As String, ByVal CashierID As String, ByVal BrID As String) As String
        Try
            If objCon.FnGetScalar("SELECT CashierID FROM CSH_tCashierEntity WHERE CashierID = @p0 AND BrID = @p1", CashierID, BrID) <> "" Then Return ""
            Return CashierID
        Catch
            Throw
        End Try
    End Function
End Class
