Imports THEMEPROCBS

''' <summary>
''' Each test first points the data access at the seeded test database.
''' </summary>
Public Class VaultTests
    Public Sub New()
        FnUseDb()
    End Sub

    ''' <summary>
    ''' Passing objBL lets one instance serve several calls.
    ''' </summary>
    Private Function FnchkStat(ByVal strBrID As String, ByVal strBusnsDt As String, Optional ByVal objBL As CSH_BL.BL_VaultOpening = Nothing) As String()
        Return If(objBL, New CSH_BL.BL_VaultOpening).FnchkStat("U1", <Request><evMnuId>CSH02</evMnuId><evUsrId>U1</evUsrId>
                                                                  <CSH_tVault><BrID><%= strBrID %></BrID><BusnsDt><%= strBusnsDt %></BusnsDt></CSH_tVault>
                                                              </Request>.ToString())
    End Function

    <Fact>
    Public Sub FnchkStat_FreeDateMayOpen()
        ' Branch 002 has only a closed vault on 2026-12-14, so the status query finds no row.
        Assert.Equal("-1", FnchkStat("002", "2026-12-15")(0))
    End Sub

    ''' <summary>
    ''' For branch 001, both 12-15 (open) and 12-14 (closed) have rows, which gives V037. 12-16 has
    ''' none, but the earlier 12-15 vault is still open, which gives B001.
    ''' </summary>
    <Theory, InlineData("2026-12-15", "V037", "VALIDATION"), InlineData("2026-12-14", "V037", "VALIDATION"), InlineData("2026-12-16", "B001", "BRExceptions")>
    Public Sub FnchkStat_RefusesOpenedDateOrEarlierOpenVault(ByVal strBusnsDt As String, ByVal strCode As String, ByVal strType As String)
        Dim arrRet() As String = FnchkStat("001", strBusnsDt)
        Assert.Equal("0", arrRet(0))
        Dim objMsg = XElement.Parse(arrRet(1))
        Assert.Equal(strCode, objMsg.@Code)
        Assert.Equal(strType, objMsg.@Type)
        Assert.NotEmpty(objMsg.Value)
    End Sub

    <Fact>
    Public Sub FnchkStat_SecondCallKeepsNoEarlierMessage()
        Dim objBL As New CSH_BL.BL_VaultOpening
        Dim arrFirst() As String = FnchkStat("001", "2026-12-15", objBL)
        Dim arrSecond() As String = FnchkStat("002", "2026-12-15", objBL)
        Assert.Equal("-1", arrSecond(0))
        ' On a passing call, slot 1 is Nothing rather than a message carried over from the first
        ' call.
        Assert.Null(arrSecond(1))
        Assert.Equal("0", arrFirst(0))
    End Sub

    <Theory, InlineData("001", "2026-12-15", "O"), InlineData("001", "2026-12-14", "C"), InlineData("002", "2026-12-15", "")>
    Public Sub FuncSelectDetails_ReturnsVaultStatus(ByVal strBrID As String, ByVal strBusnsDt As String, ByVal strStatus As String)
        Dim objBL As New CASHIERS.BL.BL_VaultClose
        ' FuncInitComp must run first, because it creates the connection that the status query
        ' uses.
        objBL.FuncInitComp()
        Assert.Equal(strStatus, objBL.FuncSelectDetails("U1", strBrID, "", strBusnsDt))
    End Sub
End Class
