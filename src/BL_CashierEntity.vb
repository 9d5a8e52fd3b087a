' Validates a cashier-entity request that arrives as XML and returns that XML rebuilt with lookup
' results and validation messages added. Both functions parse the request with the schema held in
' ScrXmlSchema, read envelope values such as language and operation tag, and work on row 0 of the
' first table. FnKeyvaldtn checks the branch, then the cashier, then either the account or the
' cashier/branch combination; FnAccvald checks only the account. Each returns a string array with
' "0" in element 0 after a failed check, "-1" otherwise, and the rebuilt XML in element 1.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports THEMEPROCBS.DAL_THEMEPROCBS
Imports THEMEPROCBS.DAL_SAMCommon

Public Class BL_CashierEntity
    Dim DSObj As DataSet, objds As dataset, dsAcct As DataSet
    Dim DRSQL As SqlDataReader, DROLE As OleDbDataReader, colResult() As Collection, colParam As Collection
    Dim strLang As String, lngRows As Long, lngCols As Long, lngloop As Long, strerrmsg As String, strerrmsg1 As String
    Dim _ScrXmlSchema As String, strscreen As String, strcrtdby As String, strcrtddt As String, intResult As Integer, struniqueid As String
    Dim strDatetime As String, strMnuID As String, strOprBrID As String, mode As String
    Dim _ScrXmlCaption As String

    Dim ObjTHEMEPROCBS As New clsTHEMEPROCBS
    Dim objxml As New THEMEPROCBSFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim objdal As New DAL_CashierEntity
    Dim objSDAL As New DAL_SAMCommon
    Dim objTHEMEPROCBSGEN As New THEMEPROCBSGEN.clsTHEMEPROCBSGEN
    Dim objttdev As New THEMEPROCBSFRW.FRW.TTDeveloper.StrManip

    ''' <summary>
    ''' Passed to FuncGetXMLString whenever a request is parsed, so set it before calling either
    ''' function.
    ''' </summary>
    Public Property ScrXmlSchema() As String
        Get
            Return _ScrXmlSchema
        End Get
        Set(ByVal Value As String)
            _ScrXmlSchema = Value

        End Set
    End Property
    ''' <summary>
    ''' Searched by FnKeyvaldtn for the CashierID caption that fills the V023 message.
    ''' </summary>
    Public Property ScrXmlCaption() As String
        Get
            Return _ScrXmlCaption
        End Get
        Set(ByVal Value As String)
            _ScrXmlCaption = Value

        End Set
    End Property
    ''' <summary>
    ''' Checks stop at the first failure: branch (V012), cashier (V016), then the account for tags
    ''' NC and GC (V015) or the cashier/branch combination for tag N (V023). The account lookup runs
    ''' for every tag that gets this far but only counts for NC and GC, so tag N with an unknown
    ''' account can still pass.
    ''' </summary>
    Public Function FnKeyvaldtn(ByVal struniqueid As String, ByVal strxml As String) As String()

        Dim colResult() As Collection
        Dim collstr(2), AcctID As String, Arracc(2), Acct As String
        Dim Dsstr(2), errmsg(), strvault, statmsg As String
        Dim CashierID As String, LcBrID As String, DT As String
        Dim boolIsValidBrId As Boolean
        Dim strLBrId, strField, stri As String

        Try
            Dim myds As New DataSet
            ' The row reads below need myds to hold a table with at least one row; if it does not,
            ' the error is rethrown by the Catch.
            objxml.FuncGetXMLString(strxml, colResult, myds, strerrmsg, _ScrXmlSchema)
            strscreen = objTHEMEPROCBSGEN.FnRtnEntColValue(colResult, "evMnuId")
            strcrtdby = objTHEMEPROCBSGEN.FnRtnEntColValue(colResult, "evUsrId")
            strcrtddt = objTHEMEPROCBSGEN.FnRtnEntColValue(colResult, "evLogDt")
            strLang = objTHEMEPROCBSGEN.FnRtnEntColValue(colResult, "evUsrBrwLang")
            strDatetime = objTHEMEPROCBSGEN.FnRtnEntColValue(colResult, "evDateTime")
            mode = objTHEMEPROCBSGEN.FnRtnEntColValue(colResult, "evOprtnTag")
            strOprBrID = objTHEMEPROCBSGEN.FnRtnEntColValue(colResult, "evBrId")
            strLBrId = myds.Tables(0).Rows(0).Item("BrID")
            ' Compares the row's branch with the operating branch from the envelope for this
            ' screen.
            boolIsValidBrId = objSDAL.FnIsValidBrId(struniqueid, strLBrId, strOprBrID, strscreen)
            If boolIsValidBrId = False Then
                strerrmsg = objxml.FuncAppendMessage(strerrmsg, "V012", "VALIDATION", objttdev.FNReadResource("V012", strLang, "MSG"), "")
                Dsstr(1) = strerrmsg
                Dsstr(0) = "0"
            Else
                CashierID = myds.Tables(0).Rows(0).Item("CashierID")
                ' An empty result is treated as cashier not found; any other result is written
                ' into DCashierID.
                CashierID = objdal.Fnchkcashid(struniqueid, strLBrId, CashierID)
                If CashierID = "" Then
                    strerrmsg = objxml.FuncAppendMessage(strerrmsg, "V016", "VALIDATION", objttdev.FNReadResource("V016", strLang, "MSG"), "")
                    Dsstr(1) = strerrmsg
                    Dsstr(0) = "0"
                Else
                    myds.Tables(0).Rows(0).Item("DCashierID") = CashierID

                    AcctID = myds.Tables(0).Rows(0).Item("AcctID")
                    ' Element 0 is "0" when the account is not found; otherwise element 1 holds
                    ' XML whose first row supplies AcctName and PrdID.
                    Arracc = objdal.FnchkAcctid(struniqueid, AcctID, strLBrId)
                    If mode = "NC" Or mode = "GC" Then
                        If Arracc(0) = "0" Then
                            strerrmsg = objxml.FuncAppendMessage(strerrmsg, "V015", "VALIDATION", objttdev.FNReadResource("V015", strLang, "MSG"), "")
                            Dsstr(1) = strerrmsg
                            Dsstr(0) = "0"
                            GoTo Finish
                        Else
                            dsAcct = New DataSet
                            dsAcct = objttdev.FnXMLToDS(Arracc(1), "")
                            myds.Tables(0).Rows(0).Item("DAcctID") = dsAcct.Tables(0).Rows(0).Item("AcctName")
                            myds.Tables(0).Rows(0).Item("PrdID") = dsAcct.Tables(0).Rows(0).Item("PrdID")
                        End If
                    End If
                    If mode = "N" Then
                        Dim strTable As String, strCD As String, Field As String, strCaption As String
                        strTable = "CSH_tCashierEntity " : Field = "CashierID"
                        strLBrId = myds.Tables(0).Rows(0).Item("BrID")
                        CashierID = myds.Tables(0).Rows(0).Item("CashierID")
                        ' An empty result is reported as V023, with the CashierID caption from
                        ' ScrXmlCaption placed into the resource text by FnAssgnMsgParam.
                        strCD = objdal.FnchkCombinationExistancy(struniqueid, CashierID, strLBrId)
                        If strCD = "" Then
                            strCaption = THEMEPROCBSFRW.FRW.TTXMLMessage.clsXMLMessage.FnReadCaption(ScrXmlCaption, strTable, Field)
                            strerrmsg1 = objttdev.FNReadResource("V023", strLang, "MSG")
                            strerrmsg = objxml.FuncAppendMessage(strerrmsg, "V023", "VALIDATION", THEMEPROCBSFRW.FRW.TTXMLMessage.clsXMLMessage.FnAssgnMsgParam(strCaption, strerrmsg1), "")
                            Dsstr(1) = strerrmsg
                            Dsstr(0) = "0"
                        End If
                    End If
                End If
            End If

Finish:
            ' Dsstr(0) is set only on failure, so a run with no failed check leaves it Nothing and
            ' the status becomes "-1"; for example, tag NC with an unknown account gives "0".
            If Dsstr(0) = "0" Then
                collstr(0) = "0"
            Else
                collstr(0) = "-1"
            End If
            ' Built whether or not a check failed, from the envelope, the updated row and the
            ' collected messages.
            collstr(1) = objxml.FuncSetXMLString(colResult, myds, strerrmsg)
            FnKeyvaldtn = collstr
        Catch
            Throw
        End Try

    End Function
    ''' <summary>
    ''' When the account is found, copies its name into DAcctID and its product into PrdID and
    ''' returns "-1"; otherwise adds V015 and returns "0".
    ''' </summary>
    Public Function FnAccvald(ByVal struniqueid As String, ByVal strxml As String) As String()
        Dim Accarr() As String
        Dim colResult() As Collection
        Dim Dsstr(2) As String, strLBrId As String, statmsg(2) As String

        Try
            Dim myds As New DataSet
            objxml.FuncGetXMLString(strxml, colResult, myds, strerrmsg, _ScrXmlSchema)
            strscreen = objTHEMEPROCBSGEN.FnRtnEntColValue(colResult, "evMnuId")
            strcrtdby = objTHEMEPROCBSGEN.FnRtnEntColValue(colResult, "evUsrId")
            strcrtddt = objTHEMEPROCBSGEN.FnRtnEntColValue(colResult, "evLogDt")
            strLang = objTHEMEPROCBSGEN.FnRtnEntColValue(colResult, "evUsrBrwLang")
            strDatetime = objTHEMEPROCBSGEN.FnRtnEntColValue(colResult, "evDateTime")
            strLBrId = myds.Tables(0).Rows(0).Item("BrID")

            ReDim Accarr(2)

            Accarr = objdal.FnchkAcctid(struniqueid, myds.Tables(0).Rows(0).Item("AcctID"), strLBrId)
            If Accarr(0) = "0" Then
                strerrmsg = objxml.FuncAppendMessage(strerrmsg, "V015", "VALIDATION", objttdev.FNReadResource("V015", strLang, "MSG"), "")
                Dsstr(1) = strerrmsg
                Dsstr(0) = "0"
            Else
                dsAcct = New DataSet
                dsAcct = objttdev.FnXMLToDS(Accarr(1), "")
                myds.Tables(0).Rows(0).Item("DAcctID") = dsAcct.Tables(0).Rows(0).Item("AcctName")
                myds.Tables(0).Rows(0).Item("PrdID") = dsAcct.Tables(0).Rows(0).Item("PrdID")
                Dsstr(0) = "-1"
            End If

            ' Element 1 always ends as the rebuilt XML, replacing the message text set on failure.
            Dsstr(1) = objxml.FuncSetXMLString(colResult, myds, strerrmsg)
            FnAccvald = Dsstr

        Catch
            Throw
        End Try


    End Function
End Class
