Namespace TELTATRA.Business
    Partial Public Class BLCompanyBranchUsers
        ''' The employee's (first) branch address; 0 where none.
        Function GetAddressIdByEmployeeId(employeeId As Integer) As Integer
            Return Rows("EmployeeId = ? ORDER BY CompanyBranchUsersId", employeeId).Select(Function(branch) branch.ClientAddressId).FirstOrDefault()
        End Function
    End Class
End Namespace
