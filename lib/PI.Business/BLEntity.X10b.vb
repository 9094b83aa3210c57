Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLEntity
        Function GetEntitybyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long) As Dictionary(Of String, Object)
            Return BLADOConnection.Record(AttributeFamily.Entity, attFamily, clientId, id)
        End Function

        Function GetAllLookupEntity(clientId As Integer, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of Lookup)
            Return DataHelper.Page(Of Lookup)("SELECT entityId AS Id, entityName AS Name FROM Entity WHERE clientId = ? AND ifnull(entityName, '') LIKE ?", pageIndex, pageSize, recordCount, "Name", clientId, DataHelper.Contains(filterCondition))
        End Function

        Function SaveEntity(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, attFamily As Integer, lstAttributeValues As List(Of CustomDictionary)) As Long
            Return BLADOConnection.SaveRecord(AttributeFamily.Entity, attFamily, clientId, verticalId, userId, lstAttributeValues, 0, 0)
        End Function

        ''' An entity with objects is kept.
        Function DeleteEntity(clientId As Integer, verticalId As Integer, id As Long) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM Establishment WHERE entityId = ?", id) = 0 AndAlso BLADOConnection.DeleteRecord(AttributeFamily.Entity, clientId, id) > 0
        End Function
    End Class
End Namespace
