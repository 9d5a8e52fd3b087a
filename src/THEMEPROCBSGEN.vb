Namespace THEMEPROCBSGEN
''' <summary>
''' Helpers that every BL class shares.
''' </summary>
Public Class clsTHEMEPROCBSGEN
    ''' <summary>
    ''' The value of the request's ev* variable strKey from the array that FuncGetXMLString
    ''' filled; "" when the request does not carry it.
    ''' </summary>
    Public Function FnRtnEntColValue(ByVal colResult() As Collection, ByVal strKey As String) As String
        For Each colVar As Collection In colResult
            If colVar("Name") = strKey Then Return colVar("Value")
        Next
        Return ""
    End Function
End Class
End Namespace
