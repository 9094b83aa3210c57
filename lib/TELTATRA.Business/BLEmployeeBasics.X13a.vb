Namespace TELTATRA.Business
    Partial Public Class BLEmployeeBasics
        ''' The technicians of the checklist's client.
        Function GetTechniciansLookup(checklistID As Integer) As List(Of LookupData)
            Return DataHelper.Query(Of LookupData)("SELECT UserId AS Id, ifnull(EmployeeName, UserName) AS Name FROM Users WHERE IsTecnico AND clientId = (SELECT clientId FROM Checklist WHERE checklistId = ?) ORDER BY 2", checklistID)
        End Function
    End Class
End Namespace
