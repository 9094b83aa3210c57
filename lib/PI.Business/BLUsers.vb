Namespace PI.Business
    Public Class BLUsers
        ''' The members of the group in the caller's client; where productId is not 0, those whose settings hold the product.
        Function GetUsersForUserGroup(userId As Integer, userGroupId As Long, productId As Long) As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT u.UserId AS Id, IFNULL(u.EmployeeName, u.UserName) AS Name FROM Users u JOIN UserGroupUsers g ON g.UserId = u.UserId " &
                "WHERE g.UserGroupId = ? AND u.clientId = (SELECT clientId FROM Users WHERE UserId = ?) AND (? = 0 OR u.UserId IN (SELECT UserId FROM UserSettingsDetails WHERE ProductId = ?)) ORDER BY Name",
                userGroupId, userId, productId, productId)
        End Function

        Friend Shared Function RandomPassword() As String
            Return Guid.NewGuid().ToString("N").Substring(0, 10)
        End Function

        Private Shared Function Has(table As String, id As Integer, password As String) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM " & table & " WHERE UserId = ? AND Password = ?", id, password) > 0
        End Function

        ''' Sets the password (a random one where none is given), the old one kept in the history; returns it, Nothing for an unknown user. One the user chose himself (not adminLogin) counts as changed now.
        Function GeneratePassword(userId As Integer, clientId As Integer, verticalId As Long, newPassword As String, languageId As Integer, adminLogin As Boolean, sendMail As Boolean) As String
            Dim changedDate = If(adminLogin OrElse String.IsNullOrEmpty(newPassword), Nothing, CObj(Date.Now))
            If String.IsNullOrEmpty(newPassword) Then newPassword = RandomPassword()
            Return If(DataHelper.Execute("INSERT INTO PasswordHistory (UserId, Password, ChangedDate) SELECT UserId, Password, ? FROM Users WHERE UserId = ?; UPDATE Users SET Password = ?, PasswordChangedDate = ? WHERE UserId = ?", Date.Now, userId, newPassword, changedDate, userId) > 0, newPassword, Nothing)
        End Function

        Function CheckExistingPassword(id As Integer, password As String, adminLogin As Boolean) As Boolean
            Return Has("Users", id, password)
        End Function

        ''' True while the password is new to the user: neither the current one nor one in the history.
        Function CheckHistoryPassword(id As Integer, password As String, adminLogin As Boolean) As Boolean
            Return Not Has("(SELECT UserId, Password FROM Users UNION ALL SELECT UserId, Password FROM PasswordHistory)", id, password)
        End Function
    End Class
End Namespace
