Namespace PI.Business
    Partial Public Class BLUsers
        Function SaveUserProfile(employeeId As Long, userName As String, companyName As String, clientId As Integer) As Boolean
            Return DataHelper.Execute("UPDATE Users SET EmployeeName = ?, CompanyName = ? WHERE UserId = ? AND clientId = ?", userName, companyName, employeeId, clientId) > 0
        End Function

        Function GetProfileDetails(employeeId As Long) As PI.Entity.ProfileDetails
            Return DataHelper.QueryFirst(Of PI.Entity.ProfileDetails)("SELECT UserId AS EmployeeId, EmployeeName AS UserName, CompanyName, ifnull(Email, UserName) AS Email FROM Users WHERE UserId = ?", employeeId)
        End Function
    End Class
End Namespace
