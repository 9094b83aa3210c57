Namespace TELTATRA.Business
    ''' An open project: Quantity of its objects, Released of its inspections.
    Public Class BLQuantityRelease
        ''' <summary>
        ''' Filled from the entityId column through the alias in GetProject's query.
        ''' </summary>
        Property ProjectId As Long
        Property ProjectName As String
        Property Quantity As Integer
        ''' <summary>
        ''' Rows in ScheduleView for this project; the class's own comment calls them released
        ''' inspections.
        ''' </summary>
        Property Released As Integer

        Shared Function GetProject() As List(Of BLQuantityRelease)
            ' Correlated subqueries count per project, so a project with no objects or inspections
            ' still appears with 0. ifnull makes a NULL ProjectStatus count as open, like an empty
            ' one.
            Return DataHelper.Query(Of BLQuantityRelease)("SELECT entityId AS ProjectId, entityName AS ProjectName, (SELECT count(*) FROM Establishment o WHERE o.entityId = e.entityId) AS Quantity, " &
                "(SELECT count(*) FROM ScheduleView v WHERE v.entityId = e.entityId) AS Released FROM Entity e WHERE ifnull(ProjectStatus, '') = '' ORDER BY entityName")
        End Function
    End Class
End Namespace
