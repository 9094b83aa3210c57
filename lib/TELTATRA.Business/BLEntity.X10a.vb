Namespace TELTATRA.Business
    Partial Public Class BLEntity
        ''' clientId and createdBy (0: as the entity has them) become the saved entity's.
        Private Shared Function Owned(entityId As Long, createdBy As Integer) As Long
            If createdBy <> 0 Then DataHelper.Execute("UPDATE Entity SET createdBy = ? WHERE entityId = ?", createdBy, entityId)
            Return entityId
        End Function

        Function InsertPIEntity(entity As BLEntity, ByRef messageKey As String, ByRef fieldKey As String, createdBy As Integer, clientId As Integer) As Long
            If clientId <> 0 Then entity.clientId = clientId
            Return Owned(InsertPIEntity(entity, messageKey, fieldKey), createdBy)
        End Function

        Function UpdatePIEntity(entity As BLEntity, ByRef messageKey As String, ByRef fieldKey As String, createdBy As Integer, clientId As Integer) As Long
            If clientId <> 0 Then entity.clientId = clientId
            Return Owned(UpdatePIEntity(entity, messageKey, fieldKey), createdBy)
        End Function

        Function GetPIEntity(entityId As Long) As List(Of BLEntity)
            Return DataHelper.Query(Of BLEntity)("SELECT * FROM Entity WHERE entityId = ?", entityId)
        End Function
    End Class
End Namespace
