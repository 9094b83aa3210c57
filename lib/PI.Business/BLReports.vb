Namespace PI.Business
    Public Class BLReports
        ''' <summary>
        ''' Joins object, schedule, checklist, execution, answers and questions. The parameters are
        ''' the project, the object's establishmentCode (the tag) and a LIKE pattern for the
        ''' checklist name. Rows come by inspection date, then by question order.
        ''' </summary>
        Private Const TagAnswers = "SELECT o.establishmentCode AS TagId, o.establishmentName, s.scheduleId, s.scheduleDate, c.checklistName, q.Description AS Question, d.Scale, d.FreeText, d.Observations " &
            "FROM Establishment o JOIN Schedule s ON s.establishmentId = o.establishmentId JOIN Checklist c ON c.checklistId = s.checklistId JOIN ChecklistExecution x ON x.ID_CH_tblAgendamentor = s.scheduleId " &
            "JOIN ChecklistExecutionDetails d ON d.ID_PI_ChecklistExecution = x.ID JOIN CheckListConfig q ON q.ID = d.ID_PI_ChecklistConfiguration " &
            "WHERE o.entityId = ? AND o.establishmentCode = ? AND c.checklistName LIKE ? ORDER BY s.scheduleDate, q.SortOrder"

        ''' The inspections of the project's object.
        Function InspectionMaster(projectId As Integer, objectId As Long) As DataTable
            ' The object must be in the given project; the checklist is LEFT JOINed so schedules
            ' without one are still listed.
            Return DataHelper.Table("SELECT s.scheduleId, s.scheduleCode, s.scheduleDate, s.status, s.InspectionResult, c.checklistName, o.establishmentCode, o.establishmentName, e.entityName " &
                "FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId JOIN Entity e ON e.entityId = o.entityId LEFT JOIN Checklist c ON c.checklistId = s.checklistId " &
                "WHERE o.entityId = ? AND o.establishmentId = ? ORDER BY s.scheduleDate", projectId, objectId)
        End Function

        ''' Each report: the answers given for the project's object coded tagId in checklists whose name holds the report's kind.
        Function BHAInspectionReportDetail(projectId As Integer, tagId As String) As DataTable
            ' These reports differ only in the pattern passed from DataHelper.Contains.
            Return DataHelper.Table(TagAnswers, projectId, tagId, DataHelper.Contains("BHA"))
        End Function

        Function DrillInspectionReportDetail(projectId As Integer, tagId As String) As DataTable
            ' A name holding "Drill Tool" also holds "Drill", so such checklists appear here and
            ' in DrillToolDetail.
            Return DataHelper.Table(TagAnswers, projectId, tagId, DataHelper.Contains("Drill"))
        End Function

        Function DrillToolDetail(projectId As Integer, tagId As String) As DataTable
            Return DataHelper.Table(TagAnswers, projectId, tagId, DataHelper.Contains("Drill Tool"))
        End Function

        Function HeavyWeightDetail(projectId As Integer, tagId As String) As DataTable
            Return DataHelper.Table(TagAnswers, projectId, tagId, DataHelper.Contains("Heavy Weight"))
        End Function

        Function TestReportSetsco(projectId As Integer, tagId As String) As DataTable
            Return DataHelper.Table(TagAnswers, projectId, tagId, DataHelper.Contains("Setsco"))
        End Function

        ''' The entity's objects of the type, each with the status of its latest inspection.
        Function ObjectStatusReport(entityId As Integer, objectTypeId As Integer) As DataTable
            ' The correlated subquery takes the status of the object's latest-dated schedule, or
            ' NULL when it has none; objects come in code order.
            Return DataHelper.Table("SELECT o.establishmentId, o.establishmentCode, o.establishmentName, o.validityDate, o.nextDate, " &
                "(SELECT s.status FROM Schedule s WHERE s.establishmentId = o.establishmentId ORDER BY s.scheduleDate DESC LIMIT 1) AS LastStatus " &
                "FROM Establishment o WHERE o.entityId = ? AND o.objectTypeId = ? ORDER BY o.establishmentCode", entityId, objectTypeId)
        End Function
    End Class
End Namespace
