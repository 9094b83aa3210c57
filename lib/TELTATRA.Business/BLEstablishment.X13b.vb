Namespace TELTATRA.Business
    Partial Public Class BLEstablishment
        Function GetEstablishmentByEntity(pEntityId As Integer) As List(Of BLEstablishment)
            Return DataHelper.Query(Of BLEstablishment)("SELECT * FROM Establishment WHERE entityId = ? ORDER BY establishmentName", pEntityId)
        End Function

        Function GetEstablishmentByProjectObjectID(pProjectObjectID As Long) As List(Of BLEstablishment)
            Return DataHelper.Query(Of BLEstablishment)("SELECT * FROM Establishment WHERE establishmentId = ?", pProjectObjectID)
        End Function

        ''' Objects whose name or their entity's NIF contains the text.
        Function GetAllEstablishmentByNameAndNIF(searchText As String) As List(Of BLEstablishment)
            Return DataHelper.Query(Of BLEstablishment)("SELECT o.* FROM Establishment o LEFT JOIN Entity e USING (entityId) WHERE ifnull(establishmentName, '') || ' ' || ifnull(e.NIF, '') LIKE ? ORDER BY establishmentName", DataHelper.Contains(searchText))
        End Function
    End Class
End Namespace
