Namespace PI.Business
    ''' A user's access to an object (establishment) of his client (table UserEstablishment).
    Partial Public Class BLUserEstablishment
        Property UserEstablishmentId As Long
        Property ClientId As Integer
        Property UserId As Integer
        Property EstablishmentId As Long
        Property AccessStatus As Boolean

        ''' Gives (status) or takes the access; returns the rows changed, 0 where the user or the object is not the client's.
        Function ChangeUserEstablishmentStatus(pClientId As Integer, ObjectID As Integer, pUserId As Integer, status As Boolean) As Integer
            If DataHelper.Scalar("SELECT count(*) FROM Users u JOIN Establishment o ON o.clientId = u.clientId WHERE u.UserId = ? AND o.establishmentId = ? AND u.clientId = ?", pUserId, ObjectID, pClientId) = 0 Then Return 0
            Return DataHelper.Execute("INSERT INTO UserEstablishment (ClientId, UserId, EstablishmentId, AccessStatus) VALUES (?, ?, ?, ?) ON CONFLICT (UserId, EstablishmentId) DO UPDATE SET AccessStatus = excluded.AccessStatus", pClientId, pUserId, ObjectID, status)
        End Function

        ''' The same for every user of the client whose name contains searchtext and whose access is UserStatus (1 with, 0 without, else any).
        Function ChangeAllUserStatus(pClientId As Integer, ObjectID As Integer, pAccessStatus As Boolean, UserStatus As Integer, searchtext As String) As Boolean
            Dim users = DataHelper.Query(Of BLUserEstablishment)("SELECT u.UserId FROM Users u LEFT JOIN UserEstablishment a ON a.UserId = u.UserId AND a.EstablishmentId = ? WHERE u.clientId = ? AND ifnull(u.EmployeeName, u.UserName) LIKE ? AND (? NOT IN (0, 1) OR ifnull(a.AccessStatus, 0) = ?)",
                                                                 ObjectID, pClientId, DataHelper.Contains(searchtext), UserStatus, UserStatus)
            Return users.Sum(Function(user) ChangeUserEstablishmentStatus(pClientId, ObjectID, user.UserId, pAccessStatus)) > 0
        End Function

        ''' Gives the employee access to the object; returns the rows changed, 0 where he had it already.
        Function SaveUserEstablishment(userId As Integer, employeeId As Integer, establishmentId As Integer, isAccessAllEstablishment As Boolean) As Integer
            AccessAllEstablishment(employeeId, isAccessAllEstablishment)
            Return DataHelper.Execute("INSERT INTO UserEstablishment (ClientId, UserId, EstablishmentId, AccessStatus) SELECT clientId, UserId, ?, 1 FROM Users WHERE UserId = ? " &
                "ON CONFLICT (UserId, EstablishmentId) DO UPDATE SET AccessStatus = 1 WHERE AccessStatus = 0", establishmentId, employeeId)
        End Function

        Function DeleteUserEstablishment(userId As Integer, employeeId As Integer, establishmentId As Integer, isAccessAllEstablishment As Boolean) As Integer
            AccessAllEstablishment(employeeId, isAccessAllEstablishment)
            Return DataHelper.Execute("DELETE FROM UserEstablishment WHERE UserId = ? AND EstablishmentId = ?", employeeId, establishmentId)
        End Function

        Function AccessAllEstablishment(employeeId As Integer, isAccessAllEstablishment As Boolean) As Long
            Return DataHelper.Execute("UPDATE Users SET IsAccessAllEstablishment = ? WHERE UserId = ?", isAccessAllEstablishment, employeeId)
        End Function
    End Class
End Namespace
