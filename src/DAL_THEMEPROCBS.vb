Namespace DAL_THEMEPROCBS
''' <summary>
''' Created by the BL classes, which call nothing on it.
''' </summary>
Public Class clsTHEMEPROCBS
End Class
End Namespace

''' <summary>
''' Created by BL_VaultOpening, which calls nothing on it.
''' </summary>
Public Class clsDALBusnValidation
End Class
