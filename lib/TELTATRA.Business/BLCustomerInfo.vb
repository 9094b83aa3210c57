Namespace TELTATRA.Business
    ''' A project object with its customer (entity).
    Public Class BLCustomerInfo
        Property establishmentId As Long
        Property establishmentName As String
        Property address As String
        Property postalCode As String
        Property email As String
        Property entityId As Long
        Property entityCode As String
        Property entityName As String
        Property NIF As String
        Property Mobile As String

        Function GetCustomerInfo(projectObjectId As Long) As BLCustomerInfo
            ' The LEFT JOIN keeps the object when its entity is missing, leaving the entity fields
            ' empty. USING (entityId) merges the key column, so entityId appears only once.
            Return DataHelper.QueryFirst(Of BLCustomerInfo)("SELECT o.*, entityCode, entityName, NIF, Mobile FROM Establishment o LEFT JOIN Entity USING (entityId) WHERE establishmentId = ?", projectObjectId)
        End Function
    End Class
End Namespace
