''' <summary>
''' The lookups of BL_CashierEntity_can: those of DAL_CashierEntity.
''' </summary>
Public Class DAL_CashierEntity_can
    Inherits DAL_CashierEntity
End Class
