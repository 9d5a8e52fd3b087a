Imports THEMEPROCBS

''' <summary>
''' xUnit builds a new instance for each test, so every test first points TTDATAACCESS_CONNSTR at
''' the shared temporary database that TestDb seeds.
''' </summary>
Public Class CashierEntityTests
    Public Sub New()
        FnUseDb()
    End Sub

    ''' <summary>
    ''' A cashier-entry BL set up as a caller does, with the screen files that src/ ships.
    ''' </summary>
    Private Function FnBL(ByVal blnCan As Boolean) As Object
        ' Declared as Object so that one late-bound variable can hold either class and call
        ' FnKeyvaldtn or FnAccvald on it; both classes are given the same schema and caption
        ' files.
        Dim objBL As Object = If(blnCan, New BL_CashierEntity_can, New BL_CashierEntity)
        objBL.ScrXmlSchema = File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "CashierEntity.xsd"))
        objBL.ScrXmlCaption = File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "CashierEntityCaption.xml"))
        Return objBL
    End Function

    Private Function FnReq(ByVal strMode As String, ByVal strBrID As String, ByVal strCashierID As String, ByVal strAcctID As String) As String
        ' evBrId is the operator's branch, fixed at 001, so any row BrID of 002 fails the branch
        ' check. evOprtnTag carries the mode under test.
        Return <Request><evMnuId>CSH01</evMnuId><evUsrBrwLang>en-US</evUsrBrwLang><evOprtnTag><%= strMode %></evOprtnTag><evBrId>001</evBrId>
                   <CSH_tCashierEntity><BrID><%= strBrID %></BrID><CashierID><%= strCashierID %></CashierID><AcctID><%= strAcctID %></AcctID></CSH_tCashierEntity>
               </Request>.ToString()
    End Function

    ''' <summary>
    ''' Asserts the result code and the one message; returns its text.
    ''' </summary>
    Private Function FnOneMsg(ByVal arrRet() As String, ByVal strCode As String) As String
        ' "0" marks a refused request, and slot 1 then holds the response XML; Assert.Single also
        ' fails the test when a second message was added.
        Assert.Equal("0", arrRet(0))
        Dim objMsg = Assert.Single(XElement.Parse(arrRet(1)).Element("Messages").Elements("Msg"))
        Assert.Equal(strCode, objMsg.@Code)
        Assert.Equal("VALIDATION", objMsg.@Type)
        Return objMsg.Value
    End Function

    <Theory, InlineData(False), InlineData(True)>
    Public Sub FnKeyvaldtn_PassFillsCashierAndAccount(ByVal blnCan As Boolean)
        ' Traced through the seed data: cashier C1 of branch 001 is Asha, and account A1 of 001 is
        ' Cash One with product P1, so every check passes and "-1" comes back with those names
        ' filled in.
        Dim arrRet() As String = FnBL(blnCan).FnKeyvaldtn("U1", FnReq("NC", "001", "C1", "A1"))
        Assert.Equal("-1", arrRet(0))
        Dim objRes = XElement.Parse(arrRet(1))
        Dim objRow = objRes.Element("CSH_tCashierEntity")
        Assert.Equal("Asha", objRow.Element("DCashierID").Value)
        Assert.Equal("Cash One", objRow.Element("DAcctID").Value)
        Assert.Equal("P1", objRow.Element("PrdID").Value)
        Assert.Equal("NC", objRes.Element("evOprtnTag").Value)
        Assert.Empty(objRes.Element("Messages").Elements())
    End Sub

    <Theory, InlineData(False), InlineData(True)>
    Public Sub FnAccvald_FillsKnownAccountAndRefusesOtherBranches(ByVal blnCan As Boolean)
        Dim arrRet() As String = FnBL(blnCan).FnAccvald("U1", FnReq("", "001", "C1", "A1"))
        Assert.Equal("-1", arrRet(0))
        Assert.Equal("P1", XElement.Parse(arrRet(1)).Element("CSH_tCashierEntity").Element("PrdID").Value)
        ' A3 exists, but under branch 002, so the account lookup for branch 001 finds no row and
        ' gives V015.
        Assert.Equal("The account does not exist in this branch.", FnOneMsg(FnBL(blnCan).FnAccvald("U1", FnReq("", "001", "C1", "A3")), "V015"))
    End Sub

    <Fact>
    Public Sub FnKeyvaldtn_BranchNotTheOperatorsIsV012()
        ' Branch 002 exists, but FnIsValidBrId needs BrID to equal the operator's 001 as well.
        Assert.Equal("The branch is not valid for this operator.", FnOneMsg(FnBL(False).FnKeyvaldtn("U1", FnReq("NC", "002", "C3", "A3")), "V012"))
    End Sub

    <Fact>
    Public Sub FnKeyvaldtn_CashierOfAnotherBranchIsV016()
        ' C3 is a cashier of 002 only, so the name lookup for branch 001 returns "".
        FnOneMsg(FnBL(False).FnKeyvaldtn("U1", FnReq("NC", "001", "C3", "A1")), "V016")
    End Sub

    <Theory, InlineData("NC"), InlineData("GC")>
    Public Sub FnKeyvaldtn_UnknownAccountIsV015AloneInNCAndGC(ByVal strMode As String)
        ' C2 is a known cashier of 001 and A9 is no account, so V015 must be the only message in
        ' both modes.
        FnOneMsg(FnBL(False).FnKeyvaldtn("U1", FnReq(strMode, "001", "C2", "A9")), "V015")
    End Sub

    <Fact>
    Public Sub FnKeyvaldtn_ModeNSkipsTheAccountCheck()
        ' In mode N, the unknown account A9 still passes.
        Dim arrRet() As String = FnBL(False).FnKeyvaldtn("U1", FnReq("N", "001", "C1", "A9"))
        Assert.Equal("-1", arrRet(0))
    End Sub

    <Fact>
    Public Sub FnKeyvaldtn_ExistingCashierInModeNIsV023WithCaption()
        ' Seeding already enters C2 in CSH_tCashierEntity for 001, so the existence check returns
        ' "". The message text comes from the caption file.
        Assert.Equal("Cashier ID already exists.", FnOneMsg(FnBL(True).FnKeyvaldtn("U1", FnReq("N", "001", "C2", "A1")), "V023"))
    End Sub
End Class
