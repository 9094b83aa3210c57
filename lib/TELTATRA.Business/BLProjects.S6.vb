Namespace TELTATRA.Business
    Partial Public Class BLProjects
        ''' The employee's name, else his user name; Nothing where no such employee.
        Shared Function GetEmployeename(employeeId As Long) As String
            Return DataHelper.Scalar("SELECT ifnull(EmployeeName, UserName) FROM Users WHERE UserId = ?", employeeId)
        End Function
    End Class
End Namespace
