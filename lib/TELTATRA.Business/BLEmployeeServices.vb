Namespace TELTATRA.Business
    Public Class BLEmployeeServices
        Inherits ConfigRecord(Of BLEmployeeServices)
        Property EmployeeServicesId As Long
        Property EmployeeId As Long
        Property ServiceId As Long
        ''' <summary>
        ''' Same identifies an employee-service pair, used to skip existing pairs on insert and in
        ''' the update's duplicate check.
        ''' </summary>
        Const Same = "EmployeeId = ? AND ServiceId = ?"

        Function GetEmployeeService(id As Long) As List(Of BLEmployeeServices)
            Return Rows("EmployeeId = ?", id)
        End Function

        Function GetMultipleEmployeeServices(ids As List(Of Integer)) As List(Of BLEmployeeServices)
            ' Runs one query per id and concatenates the results in the order of ids, so a
            ' repeated id repeats its rows.
            Return ids.SelectMany(Function(id) GetEmployeeService(id)).ToList()
        End Function

        Function InsertEmployeeService(employeeServices As List(Of BLEmployeeServices)) As Integer
            ' Adds up what InsertUnless returns for each row; an empty list gives 0.
            Return employeeServices.Sum(Function(s) InsertUnless(s, Same, s.EmployeeId, s.ServiceId))
        End Function

        Function UpdateEmployeeService(employeeService As BLEmployeeServices) As String
            ' The count leaves out this row's own EmployeeServicesId, so only another row with the
            ' same pair counts.
            Return SaveMessage(employeeService, CountOthers(employeeService.EmployeeServicesId, Same, employeeService.EmployeeId, employeeService.ServiceId))
        End Function

        Function EditEmployeeService(id As Long) As List(Of BLEmployeeServices)
            Return GetEmployeeService(id)
        End Function

        Function DeleteEmployeeService(id As Long) As String
            ' id is the employee, so all of that employee's services are removed.
            Return DeleteWhere("EmployeeId = ?", id)
        End Function
    End Class
End Namespace
