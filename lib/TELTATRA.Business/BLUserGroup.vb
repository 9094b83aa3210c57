Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLUserGroup
        Inherits IdRecord(Of UserGroup)

        Function GetUserGroupbyID(ID As Long) As UserGroup
            Return ById(ID)
        End Function

        Function GetAllUserGroupPaging(businessVerticalId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of UserGroup)
            Return JtPage("BusinessVerticalId = ?", search, jtStartIndex, jtPageSize, jtSorting, recordCount, businessVerticalId)
        End Function

        ''' 0 where the vertical has another group of that description.
        Function SaveUserGroup(pUserGroup As UserGroup) As Long
            Return If(Rows("BusinessVerticalId = ? AND Description = ? AND ID <> ?", pUserGroup.BusinessVerticalId, pUserGroup.Description, pUserGroup.ID).Any(), 0, Save(pUserGroup))
        End Function

        Function DeleteUserGroup(ID As Long) As Boolean
            Return Delete(ID)
        End Function
    End Class
End Namespace
