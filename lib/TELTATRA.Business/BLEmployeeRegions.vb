Namespace TELTATRA.Business
    ''' Edit and Delete take the employee; Insert adds the rows not there yet (as BLEmployeeServices).
    Public Class BLEmployeeRegions
        Inherits ConfigRecord(Of BLEmployeeRegions)
        Property EmployeeRegionsId As Long
        Property EmployeeId As Long
        Property RegionId As Long
        ''' <summary>
        ''' Same identifies an employee-region pair; it is used both to skip existing pairs and in
        ''' the update's duplicate check.
        ''' </summary>
        Const Same = "EmployeeId = ? AND RegionId = ?"

        Function GetEmployeeRegion(id As Integer) As List(Of BLEmployeeRegions)
            Return Rows("EmployeeId = ?", id)
        End Function

        Function InsertEmployeeRegion(employeeRegions As List(Of BLEmployeeRegions)) As Integer
            ' Adds up what InsertUnless returns for each row; an empty list gives 0.
            Return employeeRegions.Sum(Function(r) InsertUnless(r, Same, r.EmployeeId, r.RegionId))
        End Function

        Function UpdateEmployeeRegion(employeeRegion As BLEmployeeRegions) As String
            ' The count leaves out this row's own id, so only another row with the same pair
            ' counts as a clash.
            Return SaveMessage(employeeRegion, CountOthers(employeeRegion.EmployeeRegionsId, Same, employeeRegion.EmployeeId, employeeRegion.RegionId))
        End Function

        Function EditEmployeeRegion(id As Long) As List(Of BLEmployeeRegions)
            ' id is the employee, so every region row of that employee comes back.
            Return GetEmployeeRegion(id)
        End Function

        Function DeleteEmployeeRegion(id As Long) As String
            ' Removes every region of the employee, not a single row.
            Return DeleteWhere("EmployeeId = ?", id)
        End Function
    End Class
End Namespace
