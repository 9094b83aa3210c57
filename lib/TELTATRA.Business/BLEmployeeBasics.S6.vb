Namespace TELTATRA.Business
    Partial Public Class BLEmployeeBasics
        ''' The employee with his images (signature).
        Function GetEmployeeImagesByID(employeeId As Integer) As List(Of BLEmployeeBasics)
            Return DataHelper.Query(Of BLEmployeeBasics)("SELECT UserId, UserName, EmployeeName, SignatureImage FROM Users WHERE UserId = ?", employeeId)
        End Function
    End Class
End Namespace
