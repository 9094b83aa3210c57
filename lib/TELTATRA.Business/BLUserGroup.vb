Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLUserGroup
        Inherits IdRecord(Of UserGroup)

        Function GetUserGroupbyID(ID As Long) As UserGroup
            Return ById(ID)
        End Function

        Function GetAllUserGroupPaging(businessVerticalId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of UserGroup)
            ' Only groups of the given business vertical are listed; search, paging and sort go on
            ' to JtPage, which can set recordCount through ByRef.
            Return JtPage("BusinessVerticalId = ?", search, jtStartIndex, jtPageSize, jtSorting, recordCount, businessVerticalId)
        End Function

        ''' 0 where the vertical has another group of that description.
        Function SaveUserGroup(pUserGroup As UserGroup) As Long
            ' The check leaves out the group's own ID: resaving group 7 "Admin" of vertical 2
            ' finds no other row and saves, but if group 9 of vertical 2 is already "Admin", a
            ' different group named "Admin" returns 0 and nothing is written.
            Return If(Rows("BusinessVerticalId = ? AND Description = ? AND ID <> ?", pUserGroup.BusinessVerticalId, pUserGroup.Description, pUserGroup.ID).Any(), 0, Save(pUserGroup))
        End Function

        Function DeleteUserGroup(ID As Long) As Boolean
            Return Delete(ID)
        End Function

        Property ID As Long
        Property BusinessVerticalId As Long
        Property Description As String

        ''' Lets GetUserGroupbyID's entity be taken as a BLUserGroup.
        Shared Widening Operator CType(group As PI.Entity.UserGroup) As BLUserGroup
            ' A Nothing entity converts to Nothing rather than to an empty group.
            Return If(group Is Nothing, Nothing, New BLUserGroup With {.ID = group.ID, .BusinessVerticalId = group.BusinessVerticalId, .Description = group.Description})
        End Operator

        Function GetPagingUserGroup(pageIndex As Integer, pageSize As Integer, filterCondition As String, ByRef recordCount As Integer) As List(Of BLUserGroup)
            ' Unlike GetAllUserGroupPaging this is not limited to one vertical; matches on
            ' description are sorted by Description.
            Return DataHelper.Page(Of BLUserGroup)("SELECT * FROM UserGroup WHERE Description LIKE ?", pageIndex, pageSize, recordCount, "Description", DataHelper.Contains(filterCondition))
        End Function

        ''' 0 where the vertical has another group of that description.
        Function SaveOrUpdateUserGroup(userGroup As BLUserGroup) As Long
            ' Copying the fields into the entity makes this path keep SaveUserGroup's duplicate
            ' rule.
            Return SaveUserGroup(New PI.Entity.UserGroup With {.ID = userGroup.ID, .BusinessVerticalId = userGroup.BusinessVerticalId, .Description = userGroup.Description})
        End Function

        Function DeletesUserGroup(userGroupId As Long) As Long
            ' Returns whatever DataHelper.Execute gives for the delete, not the Boolean of
            ' DeleteUserGroup.
            Return DataHelper.Execute("DELETE FROM UserGroup WHERE ID = ?", userGroupId)
        End Function
    End Class
End Namespace
