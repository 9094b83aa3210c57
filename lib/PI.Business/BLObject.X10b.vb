Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLObject
        ''' The client's object, else (id 0) the inspection's.
        Function GetObjectbyId(clientId As Integer, languageId As Integer, verticalId As Long, attFamily As Integer, id As Long, scheduleId As Integer) As Dictionary(Of String, Object)
            Return BLADOConnection.Record(AttributeFamily.Object, attFamily, clientId, If(id = 0, CLng(If(DataHelper.Scalar("SELECT establishmentId FROM Schedule WHERE scheduleId = ?", scheduleId), 0)), id))
        End Function

        ''' The entity's objects whose name contains the filter.
        Function GetAllLookupObject(entityId As Long, filterCondition As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of Lookup)
            Return DataHelper.Page(Of Lookup)("SELECT establishmentId AS Id, establishmentName AS Name FROM Establishment WHERE entityId = ? AND ifnull(establishmentName, '') LIKE ?", pageIndex, pageSize, recordCount, "Name", entityId, DataHelper.Contains(filterCondition))
        End Function

        Function SaveObject(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, lstAttributeValues As List(Of CustomDictionary), attFamily As Integer, objectGroupId As Integer) As Long
            Return BLADOConnection.SaveRecord(AttributeFamily.Object, attFamily, clientId, verticalId, userId, lstAttributeValues, 0, objectGroupId)
        End Function
    End Class
End Namespace
