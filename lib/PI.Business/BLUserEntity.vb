Namespace PI.Business
    ''' The entities an employee may work on (table UserEntity), or all of them where his IsAccessAllEntities is set.
    Public Class BLUserEntity
        ''' Returns the rows inserted: 0 where the employee already has the entity.
        Function SaveUserEntity(userId As Integer, employeeId As Integer, entityId As Integer, isAccessAllEntities As Boolean) As Integer
            AccessAllEntity(employeeId, isAccessAllEntities)
            Return DataHelper.Execute("INSERT OR IGNORE INTO UserEntity (UserId, EntityId, CreatedBy) VALUES (?, ?, ?)", employeeId, entityId, userId)
        End Function

        Function DeleteUserEntity(userId As Integer, employeeId As Integer, entityId As Integer, isAccessAllEntities As Boolean) As Integer
            AccessAllEntity(employeeId, isAccessAllEntities)
            Return DataHelper.Execute("DELETE FROM UserEntity WHERE UserId = ? AND EntityId = ?", employeeId, entityId)
        End Function

        Function AccessAllEntity(employeeId As Integer, isAccessAllEntities As Boolean) As Long
            Return DataHelper.Execute("UPDATE Users SET IsAccessAllEntities = ? WHERE UserId = ?", isAccessAllEntities, employeeId)
        End Function

        ''' All the entities of his client where he may access all, else those chosen.
        Function SelectedEntityCount(employeeId As Integer) As Integer
            Return CInt(If(DataHelper.Scalar("SELECT CASE WHEN IsAccessAllEntities THEN (SELECT count(*) FROM Entity e WHERE e.clientId = u.clientId) ELSE (SELECT count(*) FROM UserEntity e WHERE e.UserId = u.UserId) END FROM Users u WHERE UserId = ?", employeeId), 0))
        End Function
    End Class
End Namespace
