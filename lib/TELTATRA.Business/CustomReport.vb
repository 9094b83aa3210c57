Namespace TELTATRA.Business
    ''' <summary>
    ''' Adds the establishment and checklist names, joined in by CustomReportData, to the inherited
    ''' execution fields.
    ''' </summary>
    Public Class CustomReport
        Inherits BLProjectServiceExecution
        Property establishmentName As String
        Property checklistName As String

        Shared Function CustomReportData(pProjectId As Integer, objectIds As List(Of Integer), serviceIds As List(Of Integer)) As List(Of CustomReport)
            ' BLEmployeeBasics.Ids turns each list into one parameter, which json_each expands
            ' into rows. A row is kept only where its object and its service are both in the
            ' lists.
            Return DataHelper.Query(Of CustomReport)("SELECT x.*, establishmentName, checklistName FROM ProjectServiceExecution x JOIN Establishment ON establishmentId = x.ProjectObjectId JOIN ProjectServices ON ProjectServicesId = ProjectServiceId JOIN Checklist ON checklistId = ServiceId" &
                " WHERE ProjectId = ? AND x.ProjectObjectId IN (SELECT value FROM json_each(?)) AND ServiceId IN (SELECT value FROM json_each(?))", pProjectId, BLEmployeeBasics.Ids(objectIds), BLEmployeeBasics.Ids(serviceIds))
        End Function
    End Class
End Namespace
