' The library's example: runs one job on the input named on the command line and prints each slot
' of what it returns, one a line.
'   FnKeyvaldtn | FnAccvald | FnKeyvaldtn_can | FnAccvald_can | FnchkStat   REQUEST.xml
'   FuncSelectDetails   BRID BUSNSDT
Imports System.IO
Imports THEMEPROCBS

Module Program
    Sub Main(ByVal args As String())
        Dim arrRet() As String
        Select Case args(0)
            Case "FnchkStat"
                arrRet = New CSH_BL.BL_VaultOpening().FnchkStat("EXAMPLE", File.ReadAllText(args(1)))
            Case "FuncSelectDetails"
                Dim objVault As New CASHIERS.BL.BL_VaultClose
                objVault.FuncInitComp()
                arrRet = {objVault.FuncSelectDetails("EXAMPLE", args(1), "", args(2))}
            Case Else
                Dim objBL As Object = If(args(0).EndsWith("_can"), New BL_CashierEntity_can, New BL_CashierEntity)
                objBL.ScrXmlSchema = File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "CashierEntity.xsd"))
                objBL.ScrXmlCaption = File.ReadAllText(Path.Combine(AppContext.BaseDirectory, "CashierEntityCaption.xml"))
                Dim strXML As String = File.ReadAllText(args(1))
                arrRet = If(args(0).StartsWith("FnAccvald"), objBL.FnAccvald("EXAMPLE", strXML), objBL.FnKeyvaldtn("EXAMPLE", strXML))
        End Select
        Console.WriteLine(String.Join(Environment.NewLine, arrRet))
    End Sub
End Module
