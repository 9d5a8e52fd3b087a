''' <summary>
''' Lookups that the screens share.
''' </summary>
Public Class DAL_SAMCommon
    Dim objCon As New TTDataAccess.FRW.TTDataAccess.DAComCon

    ''' <summary>
    ''' True when BrID is a branch in CSH_mBranch and is the operator's branch OprBrID.
    ''' </summary>
    Public Function FnIsValidBrId(ByVal struniqueid As String, ByVal BrID As String, ByVal OprBrID As String, ByVal strscreen As String) As Boolean
        Try
            Return objCon.FnGetScalar("SELECT BrID FROM CSH_mBranch WHERE BrID = @p0 AND BrID = @p1", BrID, OprBrID) <> ""
        Catch
            Throw
        End Try
    End Function
End Class
