Namespace TELTATRA.Business
    Partial Public Class BLProjectServices
        ''' The object's services with their checklist.
        Shared Function GetPIProjectService(ProjectObjectId As Integer) As List(Of BLProjectServices)
            Return DataHelper.Query(Of BLProjectServices)("SELECT p.*, checklistName, ifnull(p.Carga, Checklist.Carga) AS Carga FROM ProjectServices p LEFT JOIN Checklist ON checklistId = ServiceId WHERE ProjectObjectId = ? ORDER BY ProjectServicesId", ProjectObjectId)
        End Function
    End Class
End Namespace
