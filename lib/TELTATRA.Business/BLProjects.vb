Namespace TELTATRA.Business
    ''' A client's project: a row of Entity; ProjectStatus Nothing (open), "Closed" or "Cancelled".
    Partial Public Class BLProjects
        Property entityId As Long
        Property clientId As Integer
        Property entityCode As String
        Property entityName As String
        Property ProjectStatus As String
        Property ProjectDate As Date?
        Property GestorCommertialId As Integer
        Property TechnicoId As Integer
        Property InformcanoCliente As String
        Property InformcanoTecnicos As String
        Property Observation As String
        Property Mobile As String
        Property ProjectSyncStatus As Integer
        Property ClientName As String
        Property GestorName As String

        ''' <summary>
        ''' The constant ends with "WHERE ", so every use appends its own condition. The paging
        ''' queries below reuse it too.
        ''' </summary>
        Private Const Listing = "SELECT * FROM Entity e WHERE "

        Private Shared Function Projects(condition As String, ParamArray values As Object()) As List(Of BLProjects)
            ' The values fill the condition's placeholders in order, and rows are ordered by name.
            Return DataHelper.Query(Of BLProjects)(Listing & condition & " ORDER BY entityName", values)
        End Function

        Shared Function GetAllProjects(Optional withCancelled As Boolean = True) As List(Of BLProjects)
            ' A true withCancelled makes the first term true for every row. IS NOT also treats a
            ' NULL (open) status as not cancelled, which <> would drop.
            Return Projects("(? OR ProjectStatus IS NOT 'Cancelled')", withCancelled)
        End Function

        Shared Function InsertProjectsData(project As BLProjects, ByRef messageKey As String) As Long
            ' No report-type list is passed, so the project's existing report types are left
            ' untouched.
            Return InsertProjects(project, Nothing, messageKey)
        End Function

        Shared Function UpdateProjectData(project As BLProjects, ByRef messageKey As String) As Long
            ' This is the same call as InsertProjectsData, and existing report types are likewise
            ' kept.
            Return InsertProjects(project, Nothing, messageKey)
        End Function

        ''' Saves the project (a unique name) and, where given, its report types.
        Shared Function InsertProjects(project As BLProjects, lstRelatorioType As List(Of BLProjectRelatarioType), Optional ByRef messageKey As String = "") As Integer
            ' The key is set before the duplicate check so that the early return reports it.
            messageKey = "RecordAlreadyExists"
            ' The project's own entityId is excluded, so saving it under its current name is not
            ' counted as a duplicate.
            If CheckDuplicationForProjects(project.entityName, project.entityId) > 0 Then Return 0
            Dim id = DataHelper.Save("Entity", project)
            ' A save returning 0 is reported as RecordNotFound.
            messageKey = If(id = 0, "RecordNotFound", "RecordSavedSuccessfully")
            ' Report types are replaced only after a successful save and only when a list is
            ' given. Nothing keeps them, while an empty list clears them.
            If id > 0 AndAlso lstRelatorioType IsNot Nothing Then BLProjectRelatarioType.SaveProjectRelatorioTypes(id, lstRelatorioType)
            Return id
        End Function

        Shared Function UpdateProjects(project As BLProjects, lstRelatorioType As List(Of BLProjectRelatarioType)) As String
            Dim messageKey = ""
            ' The saved id is discarded, and only the message key is returned.
            InsertProjects(project, lstRelatorioType, messageKey)
            Return messageKey
        End Function

        Shared Function InsertCopyofProjects(ProjectId As Integer, NewProjectName As String) As Long
            Dim project = Projects("entityId = ?", ProjectId).FirstOrDefault()
            If project Is Nothing Then Return 0
            ' Clearing the id and status makes the copy an open project under the new name, with
            ' every other field carried over. A taken name makes InsertProjects return 0.
            project.entityId = 0 : project.entityName = NewProjectName : project.ProjectStatus = Nothing
            ' The source project's report types are read by its id and saved under the new
            ' project's id.
            Return InsertProjects(project, BLProjectRelatarioType.GetProjectRelatorioType(ProjectId))
        End Function

        Shared Function DeleteProjects(ProjectsID As Long) As String
            ' The report-type rows go first, but the result depends only on whether the Entity row
            ' was deleted.
            DataHelper.Execute("DELETE FROM ProjectRelatarioType WHERE ProjectId = ?", ProjectsID)
            Return If(DataHelper.Execute("DELETE FROM Entity WHERE entityId = ?", ProjectsID) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function

        Private Shared Function SetStatus(projectId As Long, status As String, condition As String) As Integer
            ' The condition is appended after the status and id placeholders, and every caller
            ' passes fixed text with no placeholders. The result is the row count, so 0 where the
            ' project is missing or the condition fails.
            Return DataHelper.Execute("UPDATE Entity SET ProjectStatus = ? WHERE entityId = ? AND " & condition, status, projectId)
        End Function

        Shared Function CancelProjects(ProjectsID As Long) As String
            ' IS NOT lets open (NULL) and closed projects be cancelled, while an already cancelled
            ' project gives RecordNotFound.
            Return If(SetStatus(ProjectsID, "Cancelled", "ProjectStatus IS NOT 'Cancelled'") > 0, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        Shared Function ReOpenProjects(ProjectsID As Long) As String
            ' A Nothing status makes the project open again; only cancelled or closed projects
            ' change.
            Return If(SetStatus(ProjectsID, Nothing, "ProjectStatus IN ('Cancelled', 'Closed')") > 0, "RecordSavedSuccessfully", "RecordNotFound")
        End Function

        Shared Function CloseProject(ProjectId As Integer) As Long
            ' Only an open project, with a NULL or empty status, is closed.
            Return SetStatus(ProjectId, "Closed", "ifnull(ProjectStatus, '') = ''")
        End Function

        ''' Closed when every inspection of the project is completed, else open; a cancelled project stays so.
        Shared Function UpdateProjectStatus(pProjectId As Integer) As Long
            ' For example, when every schedule is completed the status becomes "Closed", and when
            ' one is pending it becomes Nothing, which reopens a closed project. A project with no
            ' schedules counts as delivered.
            Return SetStatus(pProjectId, If(CheckAllReportDelivered(pProjectId), "Closed", Nothing), "ProjectStatus IS NOT 'Cancelled'")
        End Function

        Shared Function CheckAllReportDelivered(ProjectId As Integer) As Boolean
            ' True when no schedule of the project's objects has a status other than Completed;
            ' this includes a project with none.
            Return DataHelper.Scalar("SELECT 1 FROM Schedule JOIN Establishment USING (establishmentId) WHERE entityId = ? AND status IS NOT 'Completed'", ProjectId) Is Nothing
        End Function

        Shared Function CheckDuplicationForProjects(description As String, ProjectsId As Integer) As Integer
            ' Counts other projects whose name matches exactly.
            Return Projects("entityName = ? AND entityId <> ?", description, ProjectsId).Count
        End Function

        Shared Function GetClientId(ProjectId As Integer) As Integer
            ' Sum yields the clientId, or 0 where no project has that id.
            Return Projects("entityId = ?", ProjectId).Sum(Function(project) project.clientId)
        End Function

        Shared Function GetClientsName() As List(Of BLProjects)
            Return DataHelper.Query(Of BLProjects)("SELECT * FROM Client ORDER BY clientName")
        End Function

        Private Shared Function Gestores(condition As String) As List(Of BLProjects)
            ' Users are mapped so that UserId fills GestorCommertialId and the name falls back to
            ' UserName.
            Return DataHelper.Query(Of BLProjects)("SELECT UserId AS GestorCommertialId, ifnull(EmployeeName, UserName) AS GestorName FROM Users WHERE " & condition)
        End Function

        ''' The users who may manage a project (not technicians).
        Shared Function GetGastor() As List(Of BLProjects)
            Return Gestores("NOT IsTecnico")
        End Function

        ''' The users who manage a project.
        Shared Function GetGastorForPI() As List(Of BLProjects)
            ' Keeps only users that some project names as its manager.
            Return Gestores("UserId IN (SELECT GestorCommertialId FROM Entity)")
        End Function

        Shared Function GetSynchronizationStatus() As List(Of BLProjects)
            ' Lists the distinct sync statuses above 0, leaving out 0 and NULL.
            Return DataHelper.Query(Of BLProjects)("SELECT DISTINCT ProjectSyncStatus FROM Entity WHERE ProjectSyncStatus > 0")
        End Function

        ''' Texts contained (filterContition: in code or name); ids equal, 0 any; RelatorioId: a report type of the project.
        Shared Function FilterProjectBasic(Project As String, InformcanoCliente As String, FilterObservation As String, Mobile As String, InformcanoTecnicos As String, TechnicoId As Integer, GestorCommertialId As Integer, ClientId As Integer, RelatorioId As Integer, ProjectSyncStatus As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLProjects)
            ' Builds six "ifnull(col, '') LIKE ? AND " terms in the same order as the six texts in
            ' the value list. The last term joins code and name, so filterContition may match
            ' either. Through ifnull, a NULL column is compared as empty text instead of making
            ' the LIKE NULL.
            Dim texts = From column In {"entityName", "InformcanoCliente", "Observation", "Mobile", "InformcanoTecnicos", "ifnull(entityCode, '') || entityName"} Select "ifnull(" & column & ", '') LIKE ? AND "
            ' RelatorioId is bound twice. The subquery yields it only when the project has that
            ' type, else NULL. For example, with 5 and type 5 present, "5 IN (0, 5)" holds.
            ' Without it, "5 IN (0, NULL)" is not true, so the project is dropped. Values follow
            ' the placeholders: six texts, then six ids.
            Return DataHelper.Page(Of BLProjects)(Listing & String.Concat(texts) & "? IN (0, TechnicoId) AND ? IN (0, GestorCommertialId) AND ? IN (0, clientId) AND ? IN (0, ProjectSyncStatus) AND ? IN (0, (SELECT RelatorioTypeId FROM ProjectRelatarioType WHERE ProjectId = entityId AND RelatorioTypeId = ?))",
                pageIndex, pageSize, recordCount, "entityName", {Project, InformcanoCliente, FilterObservation, Mobile, InformcanoTecnicos, filterContition}.Select(Function(text) CObj(DataHelper.Contains(text))).Concat({TechnicoId, GestorCommertialId, ClientId, ProjectSyncStatus, RelatorioId, RelatorioId}.Cast(Of Object)).ToArray())
        End Function

        Shared Function FilteredProjectForRelatorio(Project As String, ClientId As Integer, StartDate As DateTime, EndDate As DateTime) As List(Of BLProjects)
            ' BETWEEN includes both ends, and a NULL ProjectDate never matches.
            Return Projects("entityName LIKE ? AND ? IN (0, clientId) AND ProjectDate BETWEEN ? AND ?", DataHelper.Contains(Project), ClientId, StartDate, EndDate)
        End Function

        Shared Function GetProjectsPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLProjects)
            ' Paged by entityName, and only the name is searched.
            Return DataHelper.Page(Of BLProjects)(Listing & "entityName LIKE ?", pageIndex, pageSize, recordCount, "entityName", DataHelper.Contains(filterContition))
        End Function

        ''' ProjectType "GO": group objects (parents of others), else the others; GetOption "Count": how many, else the first one's id.
        Shared Function GetProjectObjectByProjectIdAndType(ProjectId As Integer, ProjectType As String, GetOption As String) As Integer
            ' EXISTS gives 1 or 0, which is compared with the Boolean ProjectType = "GO". Any
            ' GetOption other than "Count" returns the lowest id, and ifnull turns a missing id
            ' into 0. For example, if object A is parent of B, "GO" counts A and anything else
            ' counts B.
            Return CInt(DataHelper.Scalar("SELECT ifnull(CASE ? WHEN 'Count' THEN count(*) ELSE min(establishmentId) END, 0) FROM Establishment o WHERE entityId = ? AND EXISTS (SELECT 1 FROM Establishment WHERE parentId = o.establishmentId) = ?", GetOption, ProjectId, ProjectType = "GO"))
        End Function

        ''' The employee's name, else his user name; Nothing where no such employee.
        Shared Function GetEmployeename(employeeId As Long) As String
            ' The scalar is returned as the String result.
            Return DataHelper.Scalar("SELECT ifnull(EmployeeName, UserName) FROM Users WHERE UserId = ?", employeeId)
        End Function

        ''' The open projects of the client whose name contains the text; the client and project (entityId) 0: any.
        Function GetProjectsLookup(clientId As Integer, entityId As Long, searchText As String) As List(Of LookupData)
            ' ProjectStatus IS NULL keeps only projects with no status set. A client or entity id
            ' of 0 matches all.
            Return DataHelper.Query(Of LookupData)("SELECT entityId AS Id, entityName AS Name FROM Entity WHERE ? IN (0, clientId) AND ? IN (0, entityId) AND ifnull(entityName, '') LIKE ? AND ProjectStatus IS NULL ORDER BY entityName", clientId, entityId, DataHelper.Contains(searchText))
        End Function

        Function GetProjectDetails(projectID As Integer) As List(Of ProjectDetails)
            ' Entity rows of the project are mapped to ProjectDetails.
            Return DataHelper.Query(Of ProjectDetails)("SELECT * FROM Entity WHERE entityId = ?", projectID)
        End Function

        Shared Function GetProjects(ProjectsID As Long) As List(Of BLProjects)
            Return Projects("entityId = ?", ProjectsID)
        End Function
    End Class
End Namespace
