Namespace TELTATRA.Business
    ''' An employee (user) in the team of a lead (user).
    Public Class BLTeamConfigurationEmployee
        Inherits ConfigRecord(Of BLTeamConfigurationEmployee)
        Property TeamConfigurationEmployeeId As Long
        Property LeadId As Integer
        Property EmployeeId As Integer
        Property LeadName As String
        Property EmployeeName As String

        ''' <summary>
        ''' Both listings use this shared SELECT. Each person is shown by EmployeeName, falling back
        ''' to UserName where that is NULL. The LEFT JOINs keep team rows whose lead or employee has
        ''' no Users row, with a NULL name.
        ''' </summary>
        Private Const Team = "SELECT t.*, ifnull(l.EmployeeName, l.UserName) AS LeadName, ifnull(u.EmployeeName, u.UserName) AS EmployeeName FROM TeamConfigurationEmployee t LEFT JOIN Users l ON l.UserId = LeadId LEFT JOIN Users u ON u.UserId = EmployeeId"

        Function GetTeammembers(leadId As Integer) As List(Of BLTeamConfigurationEmployee)
            ' Returns one lead's team, sorted by each member's display name.
            Return DataHelper.Query(Of BLTeamConfigurationEmployee)(Team & " WHERE LeadId = ? ORDER BY EmployeeName", leadId)
        End Function

        Shared Function GetAllPITeam() As List(Of BLTeamConfigurationEmployee)
            Return DataHelper.Query(Of BLTeamConfigurationEmployee)(Team & " ORDER BY LeadName, EmployeeName")
        End Function

        ''' An employee is once in a lead's team.
        Function InsertPITeams(entity As BLTeamConfigurationEmployee) As String
            ' Resetting the id makes every call a new row. The duplicate count is then taken with
            ' id 0 on the lead and employee pair.
            entity.TeamConfigurationEmployeeId = 0
            Return SaveMessage(entity, CountOthers(0, "LeadId = ? AND EmployeeId = ?", entity.LeadId, entity.EmployeeId))
        End Function

        Function DeleteTeammembers(leadId As Integer) As String
            ' Removes the lead's whole team, not a single member, and returns whatever DeleteWhere
            ' reports.
            Return DeleteWhere("LeadId = ?", leadId)
        End Function
    End Class
End Namespace
