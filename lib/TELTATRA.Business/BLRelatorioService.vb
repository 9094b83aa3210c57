Namespace TELTATRA.Business
    ''' <summary>
    ''' Links a report template to the checklists (services) it covers.
    ''' </summary>
    Public Class BLRelatorioService
        Inherits ConfigRecord(Of BLRelatorioService)
        Property RelatorioServiceId As Long
        Property RelatorioTemplateId As Long
        Property ServiceId As Long
        Property checklistName As String

        Shared Function GetRelatorioTemplateService(pRelatorioTemplateId As Long) As List(Of BLRelatorioService)
            ' The inner join fills checklistName and drops links whose checklist row is missing.
            Return DataHelper.Query(Of BLRelatorioService)("SELECT * FROM RelatorioService JOIN Checklist ON checklistId = ServiceId WHERE RelatorioTemplateId = ?", pRelatorioTemplateId)
        End Function

        Friend Shared Sub SaveServices(templateId As Long, serviceTypes As List(Of BLServiceTypes))
            ' Deleting before inserting replaces the whole set, so saving twice leaves no
            ' duplicates. An empty list only clears the set.
            DeleteWhere("RelatorioTemplateId = ?", templateId)
            ' The service's checklistId becomes ServiceId.
            serviceTypes.ForEach(Sub(serviceType) DataHelper.Insert("RelatorioService", New BLRelatorioService With {.RelatorioTemplateId = templateId, .ServiceId = serviceType.checklistId}))
        End Sub
    End Class
End Namespace
