Namespace CSH_DAL
''' <summary>
''' The vault check of BL_VaultOpening.
''' </summary>
Public Class DAL_VaultOpening
    Dim objCon As New TTDataAccess.FRW.TTDataAccess.DAComCon

    ''' <summary>
    ''' {"0", "V037"} when branch BrID's vault was already opened on BusnsDt; {"0", "B001"} when
    ''' a vault of that branch for an earlier date is still open; else {"-1", ""}.
    ''' </summary>
    Public Function FnCsh_statChk(ByVal struniqueid As String, ByVal BrID As String, ByVal BusnsDt As String) As String()
        Try
            Dim strDt As String = objCon.FnGetScalar("SELECT BusnsDt FROM CSH_tVault WHERE BrID = @p0 AND (BusnsDt = @p1 OR (BusnsDt < @p1 AND Status = 'O')) ORDER BY BusnsDt DESC", BrID, BusnsDt)
            If strDt = "" Then Return {"-1", ""}
            If strDt = BusnsDt Then Return {"0", "V037"}
            Return {"0", "B001"}
        Catch
            Throw
        End Try
    End Function
End Class
End Namespace
