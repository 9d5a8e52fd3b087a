' Checks a cash status for one unique id. FnchkStat parses the request XML into an entity
' collection and dataset, then takes the branch and business date from the first data row. It
' passes these to the data layer's status check. A "0" from the data layer yields "0" plus an
' appended message, and any other result yields "-1". Parsed values are kept in instance fields
' and overwritten on each call.
Imports System.Globalization
Namespace CSH_BL
Public Class BL_VaultOpening

    Dim dsOM As DataSet
    Dim ColnEntVar() As Collection
    Dim strLang As String
    ''' <summary>
    ''' Passed to the XML parser in FnchkStat, so set it before calling.
    ''' </summary>
    Public Property ScrXmlSchema() As String
    Dim StrErrMsg As String
    Dim strBusnDt As String
    Dim StrRet(2) As String
    Dim StrLclRet(2) As String
    Dim strstat As String

    Dim objTxn As New TTDataAccess.FRW.TTDataAccess.DAComCon
    Dim objDAL As New CSH_DAL.DAL_VaultOpening
    Dim objBSyGen As New THEMEPROCBSGEN.clsTHEMEPROCBSGEN
    Dim objBLVldn As New clsDALBusnValidation
    Dim objTTDepr As New THEMEPROCBSFRW.FRW.TTDeveloper.StrManip
    Dim objXMLMsg As New THEMEPROCBSFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim objBConfg As New THEMEPROCBSFRW.FRW.CBS_Config.CBS_Config
    Dim Cinfo As New CultureInfo("hi-IN", True)
    Dim objthedll As New THEMEPROCBSFRW.FRW.TTDeveloper.StrManip


    Dim strlogdt As String
    Dim strunqid As String
    Dim strusrid As String
    Dim strMnuID As String
    Dim strbrid As String
    Dim strcshid As String
    Public Function FnchkStat(ByVal strunqid As String, ByVal strXML As String) As String()

        Try
            ' Gives a fresh three-slot array on each call, so a message from an earlier call is
            ' not returned again.
            ReDim StrRet(2)
            dsOM = New DataSet()
            objXMLMsg.FuncGetXMLString(strXML, ColnEntVar, dsOM, StrErrMsg, ScrXmlSchema)
            strMnuID = objBSyGen.FnRtnEntColValue(ColnEntVar, "evMnuId")
            strusrid = objBSyGen.FnRtnEntColValue(ColnEntVar, "evUsrId")
            strlogdt = objBSyGen.FnRtnEntColValue(ColnEntVar, "evLogDt")
            ' Needs at least one row in the first table with BrID and BusnsDt; otherwise the
            ' lookup throws and the Catch rethrows it.
            strbrid = dsOM.Tables(0).Rows(0).Item("BrID")
            strBusnDt = dsOM.Tables(0).Rows(0).Item("BusnsDt")
            StrLclRet = objDAL.FnCsh_statChk(strunqid, strbrid, strBusnDt)
            If StrLclRet(0) = "0" Then
                StrRet(0) = "0"
                ' V037 is filed under VALIDATION and every other code under BRExceptions; both
                ' read English message text keyed by the code.
                If StrLclRet(1) = "V037" Then
                    StrErrMsg = objXMLMsg.FuncAppendMessage(StrErrMsg, StrLclRet(1), "VALIDATION", objthedll.FNReadResource(StrLclRet(1), "en-US", "MSG"), "")
                Else

                    StrErrMsg = objXMLMsg.FuncAppendMessage(StrErrMsg, StrLclRet(1), "BRExceptions", objthedll.FNReadResource(StrLclRet(1), "en-US", "MSG"), "")

                End If
                StrRet(1) = StrErrMsg
            Else
                ' Only slot 0 is set here; slot 1 stays empty.
                StrRet(0) = "-1"
            End If

            Return StrRet
        Catch ex As Exception
            Throw (ex)
        End Try
    End Function


    Public Property ScrXmlCaption() As String


End Class
End Namespace
