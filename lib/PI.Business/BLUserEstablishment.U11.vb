Namespace PI.Business
    Partial Public Class BLUserEstablishment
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
