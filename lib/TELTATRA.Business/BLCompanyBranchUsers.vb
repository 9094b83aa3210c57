Namespace TELTATRA.Business
    Public Class BLCompanyBranchUsers
        Inherits ConfigRecord(Of BLCompanyBranchUsers)
        Property CompanyBranchUsersId As Long
        Property EmployeeId As Integer
        Property ClientAddressId As Integer
        Property CreatedUserId As Integer

        ''' One row per employee and branch: saving the pair again updates it. Returns the id.
        Function SaveOrUpdateCompanyBranchUsers(pEmployeeId As Integer, pClientAddressId As Integer, pCreatedUserId As Integer) As Long
            ' The existing row's id, or 0, is looked up first, so saving the same employee and
            ' branch again goes to that row.
            Return DataHelper.Save("CompanyBranchUsers", New BLCompanyBranchUsers With {.CompanyBranchUsersId = GetCompanyBranchId(pEmployeeId, pClientAddressId), .EmployeeId = pEmployeeId, .ClientAddressId = pClientAddressId, .CreatedUserId = pCreatedUserId})
        End Function

        Function GetCompanyBranchId(pEmployeeId As Integer, pClientAddressId As Integer) As Integer
            ' With one row per pair, the sum is that row's id; where there is no row, the empty
            ' sum is 0.
            Return Rows("EmployeeId = ? AND ClientAddressId = ?", pEmployeeId, pClientAddressId).Sum(Function(x) x.CompanyBranchUsersId)
        End Function

        Function DeleteCompany(id As Long) As Boolean
            ' True where at least one row was deleted.
            Return DeleteRows(id) > 0
        End Function

        ''' The employee's (first) branch address; 0 where none.
        Function GetAddressIdByEmployeeId(employeeId As Integer) As Integer
            ' Ordering by id makes the oldest row win; with no row, FirstOrDefault on integers
            ' gives 0.
            Return Rows("EmployeeId = ? ORDER BY CompanyBranchUsersId", employeeId).Select(Function(branch) branch.ClientAddressId).FirstOrDefault()
        End Function
    End Class
End Namespace
