Namespace TELTATRA.Business.CHReports
    ''' A PE (a project's object) with its status and its project's technician and commercial manager.
    Public Class PEsByTechnicoAndComerical
        Property PEId As Long
        Property PEName As String
        Property ProjectId As Long
        Property ProjectName As String
        Property PEStatus As String
        Property TechnicoName As String
        Property GestorName As String

        ''' Those of the filter's status, of projects dated within its period.
        Shared Function GetData(filter As PEsByTechnicoAndComericalFilter) As List(Of PEsByTechnicoAndComerical)
            Return DataHelper.Query(Of PEsByTechnicoAndComerical)("SELECT establishmentId AS PEId, establishmentName AS PEName, entityId AS ProjectId, entityName AS ProjectName, s.Description AS PEStatus, ifnull(t.EmployeeName, t.UserName) AS TechnicoName, ifnull(g.EmployeeName, g.UserName) AS GestorName " &
                "FROM Establishment JOIN Entity USING (entityId) LEFT JOIN PEStatus s USING (PEStatusId)" & ProjectsByTechnicoAndComerical.People & "? IN (0, PEStatusId) AND ifnull(date(ProjectDate), '') BETWEEN ifnull(date(?), '') AND ifnull(date(?), '9') ORDER BY entityName, establishmentName",
                filter.TechnicoId, filter.GestorCommertialId, filter.PEStatusId, filter.FromDate, filter.ToDate)
        End Function
    End Class
End Namespace
