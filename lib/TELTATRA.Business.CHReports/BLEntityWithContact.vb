Namespace TELTATRA.Business.CHReports
    Public Class BLEntityWithContact
        Property EntityId As Long
        Property EntityName As String
        Property ContactName As String
        Property ContactEmail As String

        Shared Function GetData() As List(Of BLEntityWithContact)
            Return DataHelper.Query(Of BLEntityWithContact)("SELECT entityId AS EntityId, entityName AS EntityName, dbContactName AS ContactName, dbEmail AS ContactEmail FROM Entity LEFT JOIN Contacts ON dbParentId = entityId AND dbType = 'E' ORDER BY entityName, dbContactName")
        End Function
    End Class
End Namespace
