Namespace TELTATRA.Business.CHReports
    ''' A project with its technician, commercial manager and inspections; as a filter: TechnicoId, GestorCommertialId (0: any) and ProjectStatus (empty: any).
    Public Class ProjectsByTechnicoAndComerical
        Property ProjectId As Long
        Property ProjectName As String
        Property ProjectStatus As String
        Property TechnicoId As Long
        Property TechnicoName As String
        Property GestorCommertialId As Long
        Property GestorName As String
        Property Inspections As Integer
        Property Completed As Integer

        ''' <summary>
        ''' PEsByTechnicoAndComerical uses this too. It joins t and g as the technician's and the
        ''' manager's user rows and opens the WHERE with their filters. So the first two parameters
        ''' are TechnicoId and GestorCommertialId, 0 meaning any, and the caller must add a
        ''' condition after the trailing AND.
        ''' </summary>
        Friend Const People = " LEFT JOIN Users t ON t.UserId = TechnicoId LEFT JOIN Users g ON g.UserId = GestorCommertialId WHERE ? IN (0, TechnicoId) AND ? IN (0, GestorCommertialId) AND "

        Shared Function GetData(filter As ProjectsByTechnicoAndComerical) As List(Of ProjectsByTechnicoAndComerical)
            ' Inspections and Completed are counted per project from ScheduleView. total(status =
            ' 'Completed') sums the 1s, so a project without inspections gets 0 for both. ifnull
            ' turns a Nothing ProjectStatus into '', which matches every project.
            Return DataHelper.Query(Of ProjectsByTechnicoAndComerical)("SELECT entityId AS ProjectId, entityName AS ProjectName, ProjectStatus, TechnicoId, ifnull(t.EmployeeName, t.UserName) AS TechnicoName, GestorCommertialId, ifnull(g.EmployeeName, g.UserName) AS GestorName, " &
                "(SELECT count(*) FROM ScheduleView v WHERE v.entityId = e.entityId) AS Inspections, (SELECT total(status = 'Completed') FROM ScheduleView v WHERE v.entityId = e.entityId) AS Completed FROM Entity e" & People &
                "ifnull(?, '') IN ('', ProjectStatus) ORDER BY entityName", filter.TechnicoId, filter.GestorCommertialId, filter.ProjectStatus)
        End Function
    End Class
End Namespace
