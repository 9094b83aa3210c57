Namespace TELTATRA.Business
    Partial Public Class BLProjectDocuments
        Function GetProjectDocumentbyId(projectDocumentId As Long) As List(Of BLProjectDocuments)
            Return GetProjectDocument(projectDocumentId)
        End Function

        ''' The documents of the inspection's project and of its object.
        Function GetAllProjectDocumentsByScheduleID(scheduleId As Integer) As List(Of BLProjectDocuments)
            Return Rows("ProjectDocumentsId IN (SELECT d.ProjectDocumentsId FROM ProjectDocuments d JOIN ScheduleView v ON v.scheduleId = ? WHERE d.ProjectId = v.entityId OR v.establishmentId IN (d.ObjectId, d.ProjectObjectId)) ORDER BY DocumentName", scheduleId)
        End Function
    End Class
End Namespace
