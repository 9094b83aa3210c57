Namespace PI.Business
    Partial Public Class BLShlok_UI
        ''' The client's first screen of that type that one of the employee's groups may view; Nothing where none.
        Function GetDefaultPage(clientId As Long, verticalId As Long, employeeId As Long, uiType As PI.Entity.UI_Type) As PI.Entity.Shlok_UI
            Return DataHelper.QueryFirst(Of PI.Entity.Shlok_UI)("SELECT s.* FROM SHLOK_UI s JOIN _SHLOK_UI_AccessLevels a ON a.IdShlok_UI = s.SHLOK_UIId JOIN UserGroupUsers g ON g.UserGroupId = a.GroupId " &
                "WHERE s.ClientId = ? AND s.UIType = ? AND g.UserId = ? AND a.CanView ORDER BY s.SHLOK_UIId LIMIT 1", clientId, CInt(uiType), employeeId)
        End Function
    End Class
End Namespace
