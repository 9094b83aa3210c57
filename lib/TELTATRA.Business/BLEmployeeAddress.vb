Namespace TELTATRA.Business
    ''' An employee's address, one each; Edit and Delete take the employee.
    Public Class BLEmployeeAddress
        Inherits ConfigRecord(Of BLEmployeeAddress)
        Property EmployeeAddressId As Long
        Property EmployeeId As Long
        Property Address As String
        ''' <summary>
        ''' Same is the one condition used by the duplicate check, Edit and Delete, all keyed by the
        ''' employee, not by the address row.
        ''' </summary>
        Const Same = "EmployeeId = ?"

        Function GetEmployeeAddress(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEmployeeAddress)
            ' Searches the addresses of every employee, by Address text alone; rows are ordered by
            ' Address, and DataHelper.Page sets recordCount through the ByRef.
            Return DataHelper.Page(Of BLEmployeeAddress)("SELECT * FROM EmployeeAddress WHERE Address LIKE ?", pageIndex, pageSize, recordCount, "Address", DataHelper.Contains(filterCondition))
        End Function

        Function GetEmployeeAddressPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLEmployeeAddress)
            Return GetEmployeeAddress(pageIndex, pageSize, recordCount, filterCondition)
        End Function

        Function InsertEmployeeAddress(employeeAddress As BLEmployeeAddress) As Integer
            ' The clash count covers the other address rows of the same EmployeeId; Nothing is
            ' passed as the message key, and the Integer returned is SaveRecord's result.
            Return SaveRecord(employeeAddress, CountOthers(employeeAddress.EmployeeAddressId, Same, employeeAddress.EmployeeId), Nothing)
        End Function

        Function UpdateEmployeeAddress(employeeAddress As BLEmployeeAddress) As String
            ' Runs the same check as insert, but SaveMessage yields a message string instead of an
            ' id.
            Return SaveMessage(employeeAddress, CountOthers(employeeAddress.EmployeeAddressId, Same, employeeAddress.EmployeeId))
        End Function

        Function EditEmployeeAddress(id As Long) As List(Of BLEmployeeAddress)
            Return Rows(Same, id)
        End Function

        Function DeleteEmployeeAddress(id As Long) As String
            ' id is an employee id, so this removes every address row of that employee.
            Return DeleteWhere(Same, id)
        End Function
    End Class
End Namespace
