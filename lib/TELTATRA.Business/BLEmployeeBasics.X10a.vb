Namespace TELTATRA.Business
    Partial Public Class BLEmployeeBasics
        Function IsActiveUser(userId As Integer) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM Users WHERE UserId = ? AND IsActive = 1", userId) > 0
        End Function

        ''' The employee whose sign-in service user (ErpUserId) is uid; 0 where none.
        Function GetEmployeeByErpUserId(uid As Long) As Long
            Return Convert.ToInt64(DataHelper.Scalar("SELECT UserId FROM Users WHERE ErpUserId = ?", uid))
        End Function
    End Class
End Namespace
