Namespace TELTATRA.Business
    ''' The result of a project service on an element (and zona) of an object, in an inspection (agendamentor).
    Public Class BLProjectServiceExecution
        Inherits ConfigRecord(Of BLProjectServiceExecution)
        Property ProjectServiceExecutionId As Long
        Property ProjectId As Long
        Property ProjectObjectId As Long
        Property ProjectServiceId As Long
        Property AgendamentorId As Long
        Property TechnicoId As Long
        Property ElementId As Long
        Property ZonaId As Long
        Property Type As String
        Property GrauAnomalia As String
        Property Analises As String
        Property Observacoes As String
        Property MedidaCorrectivas As String
        Property Photos As String
        Property Attachment As String

        ''' <summary>
        ''' This condition has one placeholder, the subtemplate id. It keeps executions whose
        ''' ProjectServices row has the service of that subtemplate. Callers append it last, so its
        ''' value goes last.
        ''' </summary>
        Friend Const OfSubTemplate = "ProjectServiceId IN (SELECT ProjectServicesId FROM ProjectServices JOIN RelatorioSubTemplate USING (ServiceId) WHERE RelatorioSubTemplateId = ?)"

        ''' Ids narrow where not 0, texts where not empty, each flag to the rows with that part.
        Shared Function FilterServiceExecutionData(pProjectId As Integer, technicoId As Integer, serviceId As Integer, zonaId As Integer, elementId As Integer, pType As String, grauAnomalia As String, analises As Boolean, observacoes As Boolean, medidaCorrectivas As Boolean, pPhotos As Boolean, pAttachment As Boolean, searchText As String, projectObjectId As Integer) As List(Of BLProjectServiceExecution)
            ' SQL AND binds tighter than OR, so each flag pairs with its own column. A true flag
            ' drops rows where that column is NULL, and a false flag adds nothing. For example,
            ' analises True with the others False drops only rows lacking Analises. The search
            ' text is matched against Analises and Observacoes joined together, with NULL taken as
            ' empty.
            Return Rows("? IN (0, ProjectId) AND ? IN (0, TechnicoId) AND ? IN (0, ProjectServiceId) AND ? IN (0, ZonaId) AND ? IN (0, ElementId) AND ? IN ('', Type) AND ? IN ('', GrauAnomalia) AND NOT (? AND Analises IS NULL OR ? AND Observacoes IS NULL OR ? AND MedidaCorrectivas IS NULL OR ? AND Photos IS NULL OR ? AND Attachment IS NULL)" &
                " AND ifnull(Analises, '') || ifnull(Observacoes, '') LIKE ? AND ? IN (0, ProjectObjectId)", pProjectId, technicoId, serviceId, zonaId, elementId, pType, grauAnomalia, analises, observacoes, medidaCorrectivas, pPhotos, pAttachment, DataHelper.Contains(searchText), projectObjectId)
        End Function

        Shared Function GetServiceExecution(serviceExecutionId As Integer, pElementId As Integer, pZonaId As Integer) As List(Of BLProjectServiceExecution)
            ' Any argument of 0 lifts its filter, and all three 0 returns every execution.
            Return Rows("? IN (0, ProjectServiceExecutionId) AND ? IN (0, ElementId) AND ? IN (0, ZonaId)", serviceExecutionId, pElementId, pZonaId)
        End Function

        Shared Function EditProjectServiceExecution(serviceExecutions As List(Of BLProjectServiceExecution)) As Boolean
            ' Each item goes through DataHelper.Save, and the result is true only when every save
            ' returns a positive value. Items saved before a failing one stay saved. An empty list
            ' gives 0 = 0, so true.
            Return serviceExecutions.FindAll(Function(execution) DataHelper.Save("ProjectServiceExecution", execution) > 0).Count = serviceExecutions.Count
        End Function

        Shared Function DeleteServiceExecutionData(serviceExecutionId As Integer) As Boolean
            ' True when DeleteRows reports at least one row removed.
            Return DeleteRows(serviceExecutionId) > 0
        End Function

        Shared Function GetServiceExecutionData(pElementId As Integer, pZonaId As Integer, pAgendamentorId As Integer) As List(Of BLProjectServiceExecution)
            ' Each id of 0 matches any element, zona or inspection.
            Return Rows("? IN (0, ElementId) AND ? IN (0, ZonaId) AND ? IN (0, AgendamentorId)", pElementId, pZonaId, pAgendamentorId)
        End Function

        Shared Function GetProjectServiceExecution(pProjectId As Integer, pProjectObjectId As Integer) As List(Of BLProjectServiceExecution)
            ' The project must match, while a ProjectObjectId of 0 takes every object.
            Return Rows("ProjectId = ? AND ? IN (0, ProjectObjectId)", pProjectId, pProjectObjectId)
        End Function

        Shared Function GetProjectServiceExecutionService(pProjectId As Integer, pProjectObjectId As Integer, subTemplateId As Integer) As List(Of BLProjectServiceExecution)
            ' OfSubTemplate comes last, so subTemplateId fills its placeholder after the project
            ' and object ids.
            Return Rows("ProjectId = ? AND ? IN (0, ProjectObjectId) AND " & OfSubTemplate, pProjectId, pProjectObjectId, subTemplateId)
        End Function

        Shared Function UpdatePhotosServiceWeb(pPhotoNames As String, pServiceExecutionId As Integer, pAgendamentorId As Integer, pProjectServiceID As Integer, pElementId As Integer, pZonaID As Integer) As Integer
            ' The condition comes from BLPhotoManagement.Place, and the five ids after the photo
            ' names fill its placeholders in this order. Photos is replaced, not appended to. The
            ' result is the number of rows changed.
            Return DataHelper.Execute("UPDATE ProjectServiceExecution SET Photos = ? WHERE " & BLPhotoManagement.Place, pPhotoNames, pServiceExecutionId, pAgendamentorId, pProjectServiceID, pElementId, pZonaID)
        End Function

        Shared Function UpdatePhotoServices(pEntityPhotos As BLProjectServiceExecution) As Long
            ' The whole Photos value is replaced by the entity's own.
            Return DataHelper.Execute("UPDATE ProjectServiceExecution SET Photos = ? WHERE ProjectServiceExecutionId = ?", pEntityPhotos.Photos, pEntityPhotos.ProjectServiceExecutionId)
        End Function

        ''' The end of the last execution completed on the project (ProjectObjectId 0: any object), as yyyy-MM-dd; "" where none.
        Shared Function GetLastServiceCompletionDate(ProjectID As Integer, ProjectObjectId As Integer) As String
            ' ChecklistExecution reaches its project through Schedule (matched on
            ' ID_CH_tblAgendamentor) and Establishment.entityId. max(EndDate) picks the latest
            ' end.
            Dim lastEndDate = DataHelper.Scalar("SELECT max(EndDate) FROM ChecklistExecution JOIN Schedule ON scheduleId = ID_CH_tblAgendamentor JOIN Establishment USING (establishmentId) WHERE entityId = ? AND ? IN (0, establishmentId)", ProjectID, ProjectObjectId)
            ' With no rows, max() is NULL, which is taken here as Nothing and turned into "".
            Return If(lastEndDate Is Nothing, "", CDate(lastEndDate).ToString("yyyy-MM-dd"))
        End Function
    End Class
End Namespace
