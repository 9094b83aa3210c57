Namespace PI.Business
    Partial Public Class BLUsers
        ''' <summary>
        ''' Reads the user by id alone, without the vertical filter that the overload in BLUsers.vb
        ''' applies.
        ''' </summary>
        Function GetEmployeeDetailsByID(id As Integer) As PI.Entity.UserDetails
            Return DataHelper.QueryFirst(Of PI.Entity.UserDetails)("SELECT * FROM Users WHERE UserId = ?", id)
        End Function
    End Class
End Namespace
