Namespace PI.Business
    Partial Public Class BLEntity
        ''' The entities mapped to the user; every entity of the user's client where the user has none mapped.
        Function GetAllEntity(userId As Integer) As List(Of PI.Entity.Entity)
            Return DataHelper.Query(Of PI.Entity.Entity)("SELECT * FROM Entity WHERE entityId IN (SELECT EntityId FROM UserEntity WHERE UserId = ?) OR (NOT EXISTS (SELECT 1 FROM UserEntity WHERE UserId = ?) " &
                                                         "AND clientId = (SELECT clientId FROM Users WHERE UserId = ?)) ORDER BY entityName", userId, userId, userId)
        End Function
    End Class
End Namespace
