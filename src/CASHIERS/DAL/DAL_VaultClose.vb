Namespace CASHIERS.DAL
''' <summary>
''' The vault lookups of BL_VaultClose; FuncInitComp runs before FuncChkStatus.
''' </summary>
Public Class DAL_VaultClose
    Dim objCon As TTDataAccess.FRW.TTDataAccess.DAComCon

    ''' <summary>
    ''' Sets up the data-access connection that FuncChkStatus queries through.
    ''' </summary>
    Public Sub FuncInitComp()
        objCon = New TTDataAccess.FRW.TTDataAccess.DAComCon
    End Sub

    ''' <summary>
    ''' The status of branch BrID's vault on BusnsDt: "O" open, "C" closed, "" when it was not
    ''' opened that day.
    ''' </summary>
    Public Function FuncChkStatus(ByVal struniqueid As String, ByVal BrID As String, ByVal BrName As String, ByVal BusnsDt As String) As String
        Try
            Return objCon.FnGetScalar("SELECT Status FROM CSH_tVault WHERE BrID = @p0 AND BusnsDt = @p1", BrID, BusnsDt)
        Catch
            Throw
        End Try
    End Function
End Class
End Namespace
