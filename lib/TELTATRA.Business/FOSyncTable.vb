Namespace TELTATRA.Business
    ''' A row of table FOSyncTables: a synchronised row (TableCode, ReferenceId) and when it changed.
    Public Class FOSyncTable
        Property FOSyncTablesId As Long
        Property TableCode As String
        Property ReferenceId As Long
        Property UpdatedDate As Date?
    End Class
End Namespace
