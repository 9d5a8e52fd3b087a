' Stand-in for the outside THEMEPROCBSFRW framework: only the members that THEMEPROCBS calls,
' doing their work on System.Xml and the DataSet.
Imports System.IO

Namespace THEMEPROCBSFRW.FRW.TTXMLMessage
    ''' <summary>
    ''' A request is one document whose ev* children are the request's variables and whose other
    ''' children are the screen's rows; a response has the same shape plus a Messages element.
    ''' </summary>
    Public Class clsXMLMessage
        ''' <summary>
        ''' Puts each ev* variable into colResult as a Collection of "Name" and "Value", reads the
        ''' rows into ds with strSchema (inferred when it is empty) and empties strMsgs.
        ''' </summary>
        Public Sub FuncGetXMLString(ByVal strXML As String, ByRef colResult() As Collection, ByRef ds As DataSet, ByRef strMsgs As String, ByVal strSchema As String)
            Dim objDoc As XElement = XElement.Parse(strXML)
            Dim lstVar = objDoc.Elements().Where(Function(e) e.Name.LocalName.StartsWith("ev")).ToList()
            ReDim colResult(lstVar.Count - 1)
            For intI = 0 To lstVar.Count - 1
                colResult(intI) = New Collection
                colResult(intI).Add(lstVar(intI).Name.LocalName, "Name")
                colResult(intI).Add(lstVar(intI).Value, "Value")
            Next
            lstVar.Remove()
            ds = New TTDeveloper.StrManip().FnXMLToDS(objDoc.ToString(), strSchema)
            strMsgs = ""
        End Sub

        ''' <summary>
        ''' strMsgs with one Msg element (code, type, text) added.
        ''' </summary>
        Public Function FuncAppendMessage(ByVal strMsgs As String, ByVal strCode As String, ByVal strType As String, ByVal strText As String, ByVal strExtra As String) As String
            Return strMsgs & New XElement("Msg", New XAttribute("Code", strCode), New XAttribute("Type", strType), strText).ToString()
        End Function

        ''' <summary>
        ''' The response: the ev* variables, the DataSet's current rows and the messages.
        ''' </summary>
        Public Function FuncSetXMLString(ByVal colResult() As Collection, ByVal ds As DataSet, ByVal strMsgs As String) As String
            Dim objDoc As New XElement("Response", From colVar In colResult Select New XElement(CStr(colVar("Name")), colVar("Value")))
            objDoc.Add(XElement.Parse(ds.GetXml()).Elements())
            objDoc.Add(XElement.Parse("<Messages>" & strMsgs & "</Messages>"))
            Return objDoc.ToString()
        End Function

        ''' <summary>
        ''' The caption of strField under strTable (trailing spaces ignored) in the caption XML.
        ''' </summary>
        Public Shared Function FnReadCaption(ByVal strCaption As String, ByVal strTable As String, ByVal strField As String) As String
            Return If(XElement.Parse(strCaption).DescendantsAndSelf(strTable.Trim()).Elements(strField).FirstOrDefault()?.Value, "")
        End Function

        ''' <summary>
        ''' strText with its {0} placeholder replaced by strParam.
        ''' </summary>
        Public Shared Function FnAssgnMsgParam(ByVal strParam As String, ByVal strText As String) As String
            Return strText.Replace("{0}", strParam)
        End Function
    End Class
End Namespace

Namespace THEMEPROCBSFRW.FRW.TTDeveloper
    Public Class StrManip
        ''' <summary>
        ''' The text of strCode for strLang in the file strType.xml beside the assembly, the en-US
        ''' text where strLang has none; "" when the code has no text.
        ''' </summary>
        Public Function FNReadResource(ByVal strCode As String, ByVal strLang As String, ByVal strType As String) As String
            Dim lstText = XElement.Load(Path.Combine(AppContext.BaseDirectory, strType & ".xml")).Elements("Text").Where(Function(e) e.@Code = strCode)
            Return If(If(lstText.FirstOrDefault(Function(e) e.@Lang = strLang), lstText.FirstOrDefault(Function(e) e.@Lang = "en-US"))?.Value, "")
        End Function

        ''' <summary>
        ''' A DataSet read from strXML with strSchema, or with an inferred schema when it is empty.
        ''' </summary>
        Public Function FnXMLToDS(ByVal strXML As String, ByVal strSchema As String) As DataSet
            Dim ds As New DataSet
            If strSchema <> "" Then ds.ReadXmlSchema(New StringReader(strSchema))
            ds.ReadXml(New StringReader(strXML))
            Return ds
        End Function
    End Class
End Namespace

Namespace THEMEPROCBSFRW.FRW.TTErrorHandler
    Public Class ErrorHandler
    End Class
End Namespace

Namespace THEMEPROCBSFRW.FRW.CBS_Config
    Public Class CBS_Config
    End Class
End Namespace
