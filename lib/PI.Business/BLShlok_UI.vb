Namespace PI.Business
    ''' Access levels are the vertical's user groups (UserGroup); each group's rights on the screens are in _SHLOK_UI_AccessLevels.
    Partial Public Class BLShlok_UI
        ''' The client's first screen of that type that one of the employee's groups may view; Nothing where none.
        Function GetDefaultPage(clientId As Long, verticalId As Long, employeeId As Long, uiType As PI.Entity.UI_Type) As PI.Entity.Shlok_UI
            Return DataHelper.QueryFirst(Of PI.Entity.Shlok_UI)("SELECT s.* FROM SHLOK_UI s JOIN _SHLOK_UI_AccessLevels a ON a.IdShlok_UI = s.SHLOK_UIId JOIN UserGroupUsers g ON g.UserGroupId = a.GroupId " &
                "WHERE s.ClientId = ? AND s.UIType = ? AND g.UserId = ? AND a.CanView ORDER BY s.SHLOK_UIId LIMIT 1", clientId, CInt(uiType), employeeId)
        End Function

        ''' The client's screens of that type: all for an administrator, else those one of the user's groups may view.
        Function GetAllEnterpriseShlokUI(clientId As Integer, verticalId As Integer, languageId As Integer, uiType As PI.Entity.UI_Type, loginUserId As Integer) As List(Of TELTATRA.Business.BLSHLOK_UI)
            Return DataHelper.Query(Of TELTATRA.Business.BLSHLOK_UI)("SELECT * FROM SHLOK_UI WHERE ClientId = ? AND UIType = ? AND (EXISTS (SELECT 1 FROM Users WHERE UserId = ? AND IsAdmin) OR SHLOK_UIId IN " &
                "(SELECT a.IdShlok_UI FROM _SHLOK_UI_AccessLevels a JOIN UserGroupUsers g ON g.UserGroupId = a.GroupId WHERE g.UserId = ? AND a.CanView)) ORDER BY Name", clientId, CInt(uiType), loginUserId, loginUserId)
        End Function

        Function GetAllAccessLevelPaging(businessVerticalId As Long, search As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Lookup)
            Dim count As Integer
            GetAllAccessLevelPaging = DataHelper.PageFrom(Of PI.Entity.Lookup)("SELECT ID AS Id, Description AS Name FROM UserGroup WHERE BusinessVerticalId = ? AND ifnull(Description, '') LIKE ?", startIndex, pageSize, count, sorting, businessVerticalId, DataHelper.Contains(search))
            recordCount = count
        End Function

        ''' Inserts (id 0) or renames the level; returns its id, 0 where the vertical has another of that name or no level has the id.
        Function SaveAccessLevel(clientId As Integer, id As Integer, description As String, businessVerticalId As Long) As Integer
            If DataHelper.Scalar("SELECT count(*) FROM UserGroup WHERE ID <> ? AND BusinessVerticalId = ? AND Description = ?", id, businessVerticalId, description) > 0 Then Return 0
            If id = 0 Then Return DataHelper.Scalar("INSERT INTO UserGroup (BusinessVerticalId, Description) VALUES (?, ?); SELECT last_insert_rowid()", businessVerticalId, description)
            Return If(DataHelper.Execute("UPDATE UserGroup SET BusinessVerticalId = ?, Description = ? WHERE ID = ?", businessVerticalId, description, id) > 0, id, 0)
        End Function

        ''' With its rights on the screens.
        Function DeleteAccessLevel(id As Integer) As Boolean
            DataHelper.Execute("DELETE FROM _SHLOK_UI_AccessLevels WHERE GroupId = ?", id)
            Return DataHelper.Execute("DELETE FROM UserGroup WHERE ID = ?", id) > 0
        End Function

        Function GetAllEnterpriseShlokUI_AccessLevels(businessVerticalId As Long, groupId As Long) As List(Of TELTATRA.Business.BL_SHLOK_UI_AccessLevels)
            Return DataHelper.Query(Of TELTATRA.Business.BL_SHLOK_UI_AccessLevels)("SELECT a.* FROM _SHLOK_UI_AccessLevels a JOIN UserGroup g ON g.ID = a.GroupId WHERE g.BusinessVerticalId = ? AND a.GroupId = ? ORDER BY a.IdShlok_UI", businessVerticalId, groupId)
        End Function
    End Class
End Namespace
