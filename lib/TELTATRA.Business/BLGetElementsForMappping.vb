Namespace TELTATRA.Business
    Public Class BLGetElementsForMappping
        Property ElementId As Long
        Property Description As String

        ''' <summary>
        ''' Placeholders bind in order: project id, object id, then any the condition adds; DISTINCT
        ''' returns each element once however many executions point at it.
        ''' </summary>
        Private Shared Function Elements(condition As String, ParamArray values As Object()) As List(Of BLGetElementsForMappping)
            Return DataHelper.Query(Of BLGetElementsForMappping)("SELECT DISTINCT ElementId, Description FROM ProjectServiceExecution x LEFT JOIN ProjectOutrosElements ON ProjectOutrosElementsId = ElementId WHERE ProjectId = ? AND x.ProjectObjectId = ? AND " & condition, values)
        End Function

        Shared Function GetElementsForMapping(projectId As Integer, projectObjectId As Integer) As List(Of BLGetElementsForMappping)
            ' "1" is an always-true condition, so every element of the project's object is
            ' returned.
            Return Elements("1", projectId, projectObjectId)
        End Function

        Shared Function GetElementsForMappingService(projectId As Integer, projectObjectId As Integer, subTemplateId As Integer) As List(Of BLGetElementsForMappping)
            ' subTemplateId is bound third, after the two ids the fixed query takes.
            Return Elements(BLProjectServiceExecution.OfSubTemplate, projectId, projectObjectId, subTemplateId)
        End Function
    End Class
End Namespace
