Imports PI.Entity

Namespace TELTATRA.Business
    Partial Public Class BLEntityType
        ''' The client's entity types and those shared by every client (no ClientId).
        Function GetAllEntityTypesPaging(clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of EntityType)
            Return DataHelper.PageFrom(Of EntityType)("SELECT * FROM EntityType WHERE IFNULL(ClientId, ?) = ? AND Description LIKE ?", jtStartIndex, jtPageSize, recordCount, jtSorting, clientId, clientId, DataHelper.Contains(search))
        End Function

        Function GetEntityTypebyID(id As Integer) As EntityType
            Return DataHelper.QueryFirst(Of EntityType)("SELECT * FROM EntityType WHERE EntityTypeId = ?", id)
        End Function

        ''' A code or description another type of the client has is not saved (0).
        Function SaveEntityType(objData As EntityType) As Integer
            If DataHelper.Scalar("SELECT count(*) FROM EntityType WHERE (EntityType = ? OR Description = ?) AND IFNULL(ClientId, ?) = ? AND EntityTypeId <> ?", objData.EntityType, objData.Description, objData.ClientId, objData.ClientId, objData.EntityTypeId) > 0 Then Return 0
            Return DataHelper.Save("EntityType", objData)
        End Function

        Function DeleteEntityType(id As Integer) As Boolean
            Return DeleteRows(id) > 0
        End Function
    End Class
End Namespace
