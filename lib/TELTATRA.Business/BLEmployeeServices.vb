Namespace TELTATRA.Business
    Public Class BLEmployeeServices
        Inherits ConfigRecord(Of BLEmployeeServices)
        Property EmployeeServicesId As Long
        Property EmployeeId As Long
        Property ServiceId As Long
        Const Same = "EmployeeId = ? AND ServiceId = ?"

        Function GetEmployeeService(id As Long) As List(Of BLEmployeeServices)
            Return Rows("EmployeeId = ?", id)
        End Function

        Function GetMultipleEmployeeServices(ids As List(Of Integer)) As List(Of BLEmployeeServices)
            Return ids.SelectMany(Function(id) GetEmployeeService(id)).ToList()
        End Function

        Function InsertEmployeeService(l As List(Of BLEmployeeServices)) As Integer
            Return l.Sum(Function(s) InsertUnless(s, Same, s.EmployeeId, s.ServiceId))
        End Function

        Function UpdateEmployeeService(s As BLEmployeeServices) As String
            Return SaveMessage(s, CountOthers(s.EmployeeServicesId, Same, s.EmployeeId, s.ServiceId))
        End Function

        Function EditEmployeeService(id As Long) As List(Of BLEmployeeServices)
            Return GetEmployeeService(id)
        End Function

        Function DeleteEmployeeService(id As Long) As String
            Return DeleteWhere("EmployeeId = ?", id)
        End Function
    End Class
End Namespace
