Namespace TELTATRA.Business
    ''' <summary>
    ''' Report sub-templates, each with a report type, an optional service and a document.
    ''' </summary>
    Public Class BLRelatorioSubTemplate
        Inherits ConfigRecord(Of BLRelatorioSubTemplate)
        Property RelatorioSubTemplateId As Long
        Property Description As String
        Property RelatorioTypeId As Long
        Property ServiceId As Long
        Property Document As String

        Shared Function GetAllRelatorioSubTemplates() As List(Of BLRelatorioSubTemplate)
            ' The condition 1 returns every sub-template, in no set order.
            Return Rows("1")
        End Function

        Shared Function GetServiceExecutionSubTemplates() As List(Of BLRelatorioSubTemplate)
            ' Only sub-templates tied to a service; a ServiceId of 0 or NULL is excluded.
            Return Rows("ServiceId > 0")
        End Function

        ''' The description is unique; returns the id.
        Shared Function InsertRelatorioSubTemplate(subTemplate As BLRelatorioSubTemplate) As String
            ' Insert and update share this path. SaveRecord gets the count of other sub-templates
            ' with the same description.
            Return SaveRecord(subTemplate, CountOthers(subTemplate.RelatorioSubTemplateId, "Description = ?", subTemplate.Description), Nothing)
        End Function

        Shared Function GetRelatorioSubTemplate(pRelatorioSubTemplateId As Long, pRelatorioTypeId As Integer?) As List(Of BLRelatorioSubTemplate)
            ' With pRelatorioTypeId Nothing, ifnull yields the row's own type, so any type matches
            ' except NULL. With 3, only a type-3 row matches.
            Return Rows("RelatorioSubTemplateId = ? AND ifnull(?, RelatorioTypeId) = RelatorioTypeId", pRelatorioSubTemplateId, pRelatorioTypeId)
        End Function

        Shared Function UpdateRelatorioSubTemplate(subTemplate As BLRelatorioSubTemplate) As String
            ' Identical to the insert path.
            Return InsertRelatorioSubTemplate(subTemplate)
        End Function

        Shared Function DeleteRelatorioSubTemplate(pRelatorioSubTemplateId As Long) As String
            Return DeleteRecord(pRelatorioSubTemplateId)
        End Function

        Shared Function GetRelatorioTemplatesBasedRelatorioType(projectObjectId As Integer) As List(Of BLRelatorioSubTemplate)
            ' The subquery gives the object's report type. An unknown object yields no rows.
            Return Rows("RelatorioTypeId IN (SELECT relatorioTypeId FROM Establishment WHERE establishmentId = ?)", projectObjectId)
        End Function

        ''' Those of the report type of the service's object.
        Shared Function GetRelatorioObjectBasedRelatotioType(projectServiceId As Integer) As List(Of BLRelatorioSubTemplate)
            ' Goes from the project service to its object through ProjectObjectId, then to that
            ' object's report type.
            Return Rows("RelatorioTypeId IN (SELECT relatorioTypeId FROM ProjectServices JOIN Establishment ON establishmentId = ProjectObjectId WHERE ProjectServicesId = ?)", projectServiceId)
        End Function
    End Class
End Namespace
