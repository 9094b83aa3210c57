Namespace TELTATRA.Business
    Partial Public Class BLEmployeeBasics
        ''' Technicians whose name or code contains the text, less those already chosen (data): pageSize of them from row existingRecordCount on; dataCount gets all.
        Function GetEmployeesBySelection(data As List(Of BLEmployeeBasics), searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLEmployeeBasics)
            Dim chosen = Ids(If(data, New List(Of BLEmployeeBasics)).Select(Function(employee) CInt(employee.UserId)))
            Return DataHelper.PageFrom(Of BLEmployeeBasics)("SELECT *, UserId AS dbEmployeeId, UserName AS dbUserName FROM Users WHERE IsTecnico AND ifnull(EmployeeName, '') || ' ' || ifnull(EmployeeCode, '') LIKE ? AND UserId NOT IN (SELECT value FROM json_each(?))",
                existingRecordCount, pageSize, dataCount, "EmployeeName", DataHelper.Contains(searchText), chosen)
        End Function

        ''' The employee the user signs in as (Users holds both): 0 where there is no such user.
        Function GetEmployeeDefaultId(pUserId As Integer) As Integer
            Return CInt(If(DataHelper.Scalar("SELECT UserId FROM Users WHERE UserId = ?", pUserId), 0))
        End Function
    End Class
End Namespace
