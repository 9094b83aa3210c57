Namespace TELTATRA.Business
    Partial Public Class BLProjectServices
        ''' A service of one of the client's objects, once per object and checklist; 0 otherwise.
        Function SaveProjectService(clientId As Integer, languageId As Integer, verticalId As Integer, loData As PI.Entity.ProjectServices) As Integer
            ' Returns 0 without saving when the object is not one of the client's establishments,
            ' or when CountOthers finds another row. Otherwise the result is whatever
            ' DataHelper.Save returns.
            If DataHelper.Scalar("SELECT count(*) FROM Establishment WHERE establishmentId = ? AND clientId = ?", loData.ProjectObjectId, clientId) = 0 OrElse CountOthers(loData.ProjectServicesId, Duplicate, loData.ServiceId, loData.ProjectObjectId) > 0 Then Return 0
            Return DataHelper.Save("ProjectServices", loData)
        End Function

        ''' The object's services with their checklist.
        Shared Function GetPIProjectService(ProjectObjectId As Integer) As List(Of BLProjectServices)
            ' A Carga set on the project service overrides the checklist's own. The left join
            ' keeps services that have no checklist row.
            Return DataHelper.Query(Of BLProjectServices)("SELECT p.*, checklistName, ifnull(p.Carga, Checklist.Carga) AS Carga FROM ProjectServices p LEFT JOIN Checklist ON checklistId = ServiceId WHERE ProjectObjectId = ? ORDER BY ProjectServicesId", ProjectObjectId)
        End Function
    End Class
End Namespace
