Namespace TELTATRA.Business
    Partial Public Class BLClientAddress
        ''' The client's addresses (delegations) where the employee is a branch user; all of them for employeeId 0.
        Function GetDelegationAdressPagingData(clientId As Integer, employeeId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLClientAddress)
            Return DataHelper.Page(Of BLClientAddress)("SELECT * FROM ClientAddress WHERE ClientId = ? AND (? = 0 OR ClientAddressId IN (SELECT ClientAddressId FROM CompanyBranchUsers WHERE EmployeeId = ?)) AND Address LIKE ?", pageIndex, pageSize, recordCount, "Address", clientId, employeeId, employeeId, DataHelper.Contains(filterContition))
        End Function
    End Class
End Namespace
