Namespace TELTATRA.Business
    ''' A row of a client's table (TableCode, its id ReferenceId) that the devices synchronise, with when it last changed (table FOSyncTables).
    Public Class BLFOSyncTables
        Property FOSyncTablesId As Long
        Property ClientId As Integer
        Property TableCode As String
        Property ReferenceId As Long
        Property UpdatedDate As Date?

        Function GetSyncTablesbyTableCode(clientId As Integer, tableCode As String, referenceId As Long) As BLFOSyncTables
            Return GetSyncTablesListbyTableCode(clientId, tableCode).FirstOrDefault(Function(row) row.ReferenceId = referenceId)
        End Function

        Function GetSyncTablesListbyTableCode(clientId As Integer, tableCode As String) As List(Of BLFOSyncTables)
            Return DataHelper.Query(Of BLFOSyncTables)("SELECT * FROM FOSyncTables WHERE ClientId = ? AND TableCode = ? ORDER BY ReferenceId", clientId, tableCode)
        End Function
    End Class
End Namespace
