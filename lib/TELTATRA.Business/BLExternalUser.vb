Namespace TELTATRA.Business
    Public Class BLExternalUser
        Inherits ConfigRecord(Of BLExternalUser)
        Property ExternalUserId As Long
        Property EntityId As Long
        Property Name As String
        Property EmailId As String

        Function GetClientPortalUsersPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filter As String, entityId As Long) As List(Of BLExternalUser)
            Return DataHelper.Page(Of BLExternalUser)("SELECT * FROM ExternalUser WHERE ? IN (0, EntityId) AND Name || EmailId LIKE ?", pageIndex, pageSize, recordCount, "Name", entityId, DataHelper.Contains(filter))
        End Function

        Function GetExternalUsersById(id As Long) As BLExternalUser
            Return ById(id).FirstOrDefault()
        End Function

        Function DeleteExternalUser(id As Long) As Long
            Return DeleteRows(id)
        End Function

        Function CheckDuplicateEntityPortalUserEmailId(id As Long, mail As String) As Boolean
            Return CountOthers(id, "EmailId = ?", mail) > 0
        End Function
    End Class
End Namespace
