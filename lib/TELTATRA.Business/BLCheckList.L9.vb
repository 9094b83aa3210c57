Namespace TELTATRA.Business
    Partial Public Class BLCheckList
        ''' The client's checklists set for, or inspected on, the project's objects.
        Function GetProjectObjectsChecklists(userId As Integer, clientId As Integer, verticalId As Integer, projectId As Long) As List(Of Checklist)
            Return DataHelper.Query(Of Checklist)("SELECT * FROM Checklist WHERE clientId = ? AND (checklistId IN (SELECT s.ChecklistID FROM ObjectChecklistSettings s JOIN Establishment o ON o.establishmentId = s.ObjectID WHERE o.entityId = ?) " &
                "OR checklistId IN (SELECT s.checklistId FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE o.entityId = ?)) ORDER BY checklistName", clientId, projectId, projectId)
        End Function
    End Class
End Namespace
