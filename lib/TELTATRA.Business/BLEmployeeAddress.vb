Namespace TELTATRA.Business
    ''' An employee's address, one each; Edit and Delete take the employee.
    Public Class BLEmployeeAddress
        Inherits ConfigRecord(Of BLEmployeeAddress)
        Property EmployeeAddressId As Long
        Property EmployeeId As Long
        Property Address As String
        Const Same = "EmployeeId = ?"

        Function GetEmployeeAddress(p As Integer, s As Integer, ByRef n As Integer, f As String) As List(Of BLEmployeeAddress)
            Return DataHelper.Page(Of BLEmployeeAddress)("SELECT * FROM EmployeeAddress WHERE Address LIKE ?", p, s, n, "Address", DataHelper.Contains(f))
        End Function

        Function GetEmployeeAddressPagingData(p As Integer, s As Integer, ByRef n As Integer, f As String) As List(Of BLEmployeeAddress)
            Return GetEmployeeAddress(p, s, n, f)
        End Function

        Function InsertEmployeeAddress(a As BLEmployeeAddress) As Integer
            Return SaveRecord(a, CountOthers(a.EmployeeAddressId, Same, a.EmployeeId), Nothing)
        End Function

        Function UpdateEmployeeAddress(a As BLEmployeeAddress) As String
            Return SaveMessage(a, CountOthers(a.EmployeeAddressId, Same, a.EmployeeId))
        End Function

        Function EditEmployeeAddress(id As Long) As List(Of BLEmployeeAddress)
            Return Rows(Same, id)
        End Function

        Function DeleteEmployeeAddress(id As Long) As String
            Return DeleteWhere(Same, id)
        End Function
    End Class
End Namespace
