Namespace TELTATRA.Business
    Public Class BLCompanyBranchUsers
        Inherits ConfigRecord(Of BLCompanyBranchUsers)
        Property CompanyBranchUsersId As Long
        Property EmployeeId As Integer
        Property ClientAddressId As Integer
        Property CreatedUserId As Integer

        ''' One row per employee and branch: saving the pair again updates it. Returns the id.
        Function SaveOrUpdateCompanyBranchUsers(e As Integer, b As Integer, u As Integer) As Long
            Return DataHelper.Save("CompanyBranchUsers", New BLCompanyBranchUsers With {.CompanyBranchUsersId = GetCompanyBranchId(e, b), .EmployeeId = e, .ClientAddressId = b, .CreatedUserId = u})
        End Function

        Function GetCompanyBranchId(e As Integer, b As Integer) As Integer
            Return Rows("EmployeeId = ? AND ClientAddressId = ?", e, b).Sum(Function(x) x.CompanyBranchUsersId)
        End Function

        Function DeleteCompany(id As Long) As Boolean
            Return DeleteRows(id) > 0
        End Function
    End Class
End Namespace
