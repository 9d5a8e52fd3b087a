' Forwards vault-close calls to DAL_VaultClose: FuncInitComp hands initialisation to the data
' layer, and FuncSelectDetails returns the status text that FuncChkStatus gives for a branch and
' business date.
Imports System.Data.SqlClient
Imports System.Data.OleDb
Imports THEMEPROCBSFRW.FRW
Imports THEMEPROCBS.DAL_THEMEPROCBS
Imports THEMEPROCBS.DAL_SAMCommon
Imports THEMEPROCBS.THEMEPROCBSGEN
Imports THEMEPROCBS.CASHIERS.DAL


Namespace CASHIERS.BL
Public Class BL_VaultClose

    Dim objErr As New THEMEPROCBSFRW.FRW.TTErrorHandler.ErrorHandler
    ''' <summary>
    ''' Both methods use this one instance, so FuncInitComp and FuncChkStatus run on the same
    ''' data-layer object.
    ''' </summary>
    Dim objDAL As New DAL_VaultClose
    Dim P_CnStr As String
    Private _ScrXmlSchema As String
    Dim P_strType As String
    Dim ObjTHEMEPROCBS As New clsTHEMEPROCBS
    Dim objxml As New THEMEPROCBSFRW.FRW.TTXMLMessage.clsXMLMessage
    Dim objTHEMEPROCBSGEN As New THEMEPROCBSGEN.clsTHEMEPROCBSGEN
    Dim objttdev As New THEMEPROCBSFRW.FRW.TTDeveloper.StrManip
    Dim strerrmsg As String, strscreen As String, strcrtdby As String, strcrtddt As String
    Dim intResult As Integer, struniqueid As String, strMnuId As String, mode As String, strlang As String


    ''' <summary>
    ''' Declared without a return type and never assigned, so it returns Nothing; errors from the
    ''' data layer are rethrown unchanged.
    ''' </summary>
    Public Function FuncInitComp()

        Try
            objDAL.FuncInitComp()
            Exit Function
        Catch
            Throw
        Finally
        End Try
    End Function

    ''' <summary>
    ''' Passes all four arguments through unchanged and returns the data layer's string as is.
    ''' </summary>
    Public Function FuncSelectDetails(ByVal UniqueId As String, ByVal strBrId As String, ByVal strBrName As String, ByVal strBusnsDt As String) As String
        Try
            Return objDAL.FuncChkStatus(UniqueId, strBrId, strBrName, strBusnsDt)
        Catch
            Throw
        End Try
    End Function
    Public Property ScrXmlSchema() As String
        Get
            Return _ScrXmlSchema
        End Get
        Set(ByVal Value As String)
            _ScrXmlSchema = Value
        End Set
    End Property

End Class
End Namespace
