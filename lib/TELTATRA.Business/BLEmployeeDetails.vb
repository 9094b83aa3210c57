Namespace TELTATRA.Business
    ''' A user (employee) as a list shows it.
    Public Class BLEmployeeDetails
        Property UserId As Long
        Property UserName As String
        Property EmployeeCode As String
        Property EmployeeName As String
        Property Email As String

        ''' The users of the employee's client (every user where EmployeeID is 0).
        Function GetUsers(employeeId As Integer) As List(Of BLEmployeeDetails)
            Return DataHelper.Query(Of BLEmployeeDetails)("SELECT UserId, UserName, EmployeeCode, EmployeeName, Email FROM Users WHERE ? = 0 OR clientId = (SELECT clientId FROM Users WHERE UserId = ?) ORDER BY ifnull(EmployeeName, UserName)", employeeId, employeeId)
        End Function
    End Class
End Namespace
