Namespace TELTATRA.Business
    Partial Public Class BLProjectObjects
        ''' The objects of the open (not closed or cancelled) projects.
        Shared Function GetProjectAgendamento() As List(Of BLProjectObjects)
            Return DataHelper.Query(Of BLProjectObjects)("SELECT o.* FROM Establishment o JOIN Entity USING (entityId) WHERE ifnull(ProjectStatus, '') = '' ORDER BY entityName, establishmentName")
        End Function
    End Class
End Namespace
