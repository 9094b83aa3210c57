Namespace TELTATRA.Business
    ''' A project's objects and inspections (all projects where the id is 0).
    Public Class BlProjectSummery
        Property entityId As Long
        Property entityName As String
        Property ObjectCount As Integer
        Property InspectionCount As Integer
        Property CompletedCount As Integer

        Shared Function GetAllProjectsSummery(ProjectId As Integer) As List(Of BlProjectSummery)
            ' LEFT JOINs keep projects without objects or inspections, with counts 0; the object
            ' count is DISTINCT because each object repeats once per inspection, so one object
            ' with 3 inspections gives ObjectCount 1 and InspectionCount 3; only status
            ' 'Completed' counts as completed.
            Return DataHelper.Query(Of BlProjectSummery)("SELECT entityId, entityName, count(DISTINCT o.establishmentId) AS ObjectCount, count(s.scheduleId) AS InspectionCount, count(CASE WHEN s.status = 'Completed' THEN 1 END) AS CompletedCount" &
                " FROM Entity e LEFT JOIN Establishment o USING (entityId) LEFT JOIN Schedule s USING (establishmentId) WHERE ? IN (0, entityId) GROUP BY entityId ORDER BY entityName", ProjectId)
        End Function
    End Class
End Namespace
