Namespace TELTATRA.Business
    ''' An entity taking part in a project's inspections (table EntidadesInspection).
    Public Class BLEntidadesInspection
        Property EntidadesInspectionId As Long
        Property ProjectId As Long
        Property EntityId As Long
        Property EntityTypeId As Long
        Property entityName As String
        Property NIF As String

        Function GetPagingEntidadesInspection(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, pProjectID As Long) As List(Of BLEntidadesInspection)
            ' Entity is joined for the name and NIF; pProjectID binds before the filter text, in
            ' the order of the ? marks; ifnull lets rows with no entityName still be compared.
            Return DataHelper.Page(Of BLEntidadesInspection)("SELECT i.*, entityName, NIF FROM EntidadesInspection i JOIN Entity USING (entityId) WHERE ProjectId = ? AND ifnull(entityName, '') LIKE ?", pageIndex, pageSize, recordCount, "entityName", pProjectID, DataHelper.Contains(filterCondition))
        End Function

        Function DeleteEntidadesInspection(projectEntityId As Long) As Boolean
            ' True when a row was removed.
            Return DataHelper.Execute("DELETE FROM EntidadesInspection WHERE EntidadesInspectionId = ?", projectEntityId) > 0
        End Function
    End Class
End Namespace
