Namespace TELTATRA.Business
    ''' An inspection (Schedule row) with its project, object, checklist and technician. Status: Scheduled, Opened (its technician works on the project), Completed or Dispensed.
    Partial Public Class BLAgendamentor
        Inherits CHLiteProjects
        Property clientId As Long
        Property verticalId As Long
        Property productId As Integer
        Property createdBy As Long
        Property startTime As Date?
        Property endTime As Date?
        Property technician As String

        ''' <summary>
        ''' Everything but the view is LEFT JOINed, so inspections without object, project or
        ''' checklist still appear. The project is reached through v.entityId. The text ends in
        ''' WHERE, so a condition must follow.
        ''' </summary>
        Friend Const Joins = " FROM ScheduleView v LEFT JOIN Establishment o USING (establishmentId) LEFT JOIN Entity e ON e.entityId = v.entityId LEFT JOIN Checklist USING (checklistId) WHERE "
        Friend Const Listing = "SELECT v.*, establishmentName, entityName, checklistName" & Joins
        ''' <summary>
        ''' ifnull(?, col) = col lets a Nothing id match any value, but a NULL column never matches.
        ''' So inspections without a project or a technician are left out. Example: projectId 5 with
        ''' technicoId Nothing selects project 5's inspections that have a technician. Parameters
        ''' come as projectId, then technicoId, and the trailing AND needs a condition after it.
        ''' </summary>
        Private Const OfProject = "scheduleId IN (SELECT scheduleId FROM ScheduleView WHERE ifnull(?, entityId) = entityId AND ifnull(?, inspectorId) = inspectorId) AND "
        ''' <summary>
        ''' ifnull makes a NULL status count as unfinished.
        ''' </summary>
        Private Const Unfinished = "ifnull(status, '') NOT IN ('Completed', 'Dispensed')"
        ''' <summary>
        ''' Starts with AND so it can be appended to a condition. ifnull keeps NULLs out of the NOT
        ''' IN list, because a single NULL there would make NOT IN match nothing.
        ''' </summary>
        Private Const NotStarted = " AND scheduleId NOT IN (SELECT ifnull(ID_CH_tblAgendamentor, 0) FROM ChecklistExecution)"

        ''' <summary>
        ''' The condition follows WHERE, and values bind to its placeholders in order.
        ''' </summary>
        Friend Shared Function Find(Of T As New)(condition As String, ParamArray values As Object()) As List(Of T)
            Return DataHelper.Query(Of T)(Listing & condition, values)
        End Function

        ''' <summary>
        ''' The status binds before OfProject's two ids, so the condition must carry no
        ''' placeholders. Returns the number of rows changed.
        ''' </summary>
        Private Shared Function SetStatus(status As String, projectId As Long?, technicoId As Long?, condition As String) As Integer
            Return DataHelper.Execute("UPDATE Schedule SET status = ? WHERE " & OfProject & condition, status, projectId, technicoId)
        End Function

        Private Shared Function AnyInspection(projectId As Long?, technicoId As Long?, condition As String) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM Schedule WHERE " & OfProject & condition, projectId, technicoId) IsNot Nothing
        End Function

        Shared Function UpdateStatus(pProjectId As Long?, pTechnicoId As Long?) As Integer
            ' Every unfinished inspection of the project and technician becomes Opened,
            ' NULL-status ones included.
            Return SetStatus("Opened", pProjectId, pTechnicoId, Unfinished)
        End Function

        Shared Function ProjectIsOpened(pProjectId As Long?, pTechnicoId As Long?) As Boolean
            Return AnyInspection(pProjectId, pTechnicoId, "status = 'Opened'")
        End Function

        Shared Function AllServicesCompleted(pProjectId As Long?, pTechnicoId As Long?) As Boolean
            ' True also where no inspection matches.
            Return Not AnyInspection(pProjectId, pTechnicoId, Unfinished)
        End Function

        Shared Function CloseProject(pProjectId As Long?, pTechnicoId As Long?) As Integer
            ' Returns opened inspections to Scheduled; other statuses stay as they are.
            Return SetStatus("Scheduled", pProjectId, pTechnicoId, "status = 'Opened'")
        End Function

        Shared Function FilterProjects(ClientName As String, ProjectName As String, GestorDeCommercialId As Integer) As List(Of Integer)
            ' Rows are read as BLProjects only for their entityId, and CInt throws
            ' OverflowException for an id above Integer.MaxValue. ifnull compares a missing client
            ' or project name as empty text. GestorDeCommercialId 0 means any.
            Return DataHelper.Query(Of BLProjects)("SELECT entityId FROM Entity LEFT JOIN Client USING (clientId) WHERE ifnull(clientName, '') LIKE ? AND ifnull(entityName, '') LIKE ? AND ? IN (0, GestorCommertialId) ORDER BY entityName",
                DataHelper.Contains(ClientName), DataHelper.Contains(ProjectName), GestorDeCommercialId).Select(Function(project) CInt(project.entityId)).ToList()
        End Function

        Shared Function GetAllAgendamentors() As List(Of BLAgendamentor)
            ' '1' matches every inspection.
            Return Find(Of BLAgendamentor)("1 ORDER BY scheduleDate")
        End Function

        ''' The reference numbers given so far, in order.
        Shared Function GetAllAgendamentorReferenceNumber() As List(Of BLAgendamentor)
            Return Find(Of BLAgendamentor)("ifnull(scheduleCode, '') <> '' ORDER BY scheduleCode")
        End Function

        Shared Function GetTechnicoSchedule(ProjectObjectId As Long) As List(Of BLAgendamentor)
            ' Only inspections that have a technician.
            Return Find(Of BLAgendamentor)("establishmentId = ? AND inspectorId IS NOT NULL ORDER BY scheduleDate", ProjectObjectId)
        End Function

        ''' 0 or empty: any; the day only where IsNeedScheduleDate.
        Shared Function GetAgendamentorFilterList(p_projectid As Integer, p_projectobjectid As Integer, ReferenceNo As String, ChecklistId As Long, Scheduledate As DateTime?, p_TechnicoID As Integer, IsNeedScheduleDate As Boolean) As List(Of BLAgendamentor)
            ' Placeholders bind in the order of the arguments after the text. With
            ' IsNeedScheduleDate False, NOT ? is true and the date is ignored; with True only
            ' inspections on Scheduledate's day remain. ReferenceNo Nothing or empty matches any
            ' code.
            Return Find(Of BLAgendamentor)("? IN (0, v.entityId) AND ? IN (0, establishmentId) AND ifnull(?, '') IN ('', scheduleCode) AND ? IN (0, checklistId) AND (NOT ? OR date(scheduleDate) = date(?)) AND ? IN (0, inspectorId) ORDER BY scheduleDate",
                p_projectid, p_projectobjectid, ReferenceNo, ChecklistId, IsNeedScheduleDate, Scheduledate, p_TechnicoID)
        End Function

        ''' Deletes the inspections that meet the condition and have no checklist started, with their timings; the user's deletion is logged.
        Friend Shared Function Remove(loginUser As Integer, condition As String, ParamArray values As Object()) As Integer
            ' The condition holds the only placeholders, since NotStarted adds none. Inspections
            ' with a started checklist are kept.
            Dim deleted = DataHelper.Execute("DELETE FROM Schedule WHERE " & condition & NotStarted, values)
            ' Clears every timing whose inspection no longer exists, not only those just deleted.
            ' It runs even where nothing was deleted.
            DataHelper.Execute("DELETE FROM AgendamentorTimings WHERE AgendamentorId NOT IN (SELECT scheduleId FROM Schedule)")
            ' Logs only when something was deleted; the details are the condition's values joined
            ' by spaces.
            If deleted > 0 Then PI.Logging.BLLogging.InsertLogging(loginUser, BaseBusiness.GetCurrentDateTime(), PI.Logging.BLLogging.DeviceType.Web, "DeleteAgendamentor", String.Join(" ", values))
            Return deleted
        End Function

        Shared Function DeleteAgendamentor(ProjectObjectId As Integer, ScheduleDate As Date, LoginUser As Integer) As Boolean
            ' Deletes all of the object's not-started inspections on that day; True where at least
            ' one went.
            Return Remove(LoginUser, "establishmentId = ? AND date(scheduleDate) = date(?)", ProjectObjectId, ScheduleDate) > 0
        End Function

        ''' True where an inspection of the object that day is completed or has a checklist started.
        Shared Function CheckAgendamentorProjectObjectStatus(pProjectObjectId As Integer, pScheduleDate As Date) As Boolean
            ' An inspection of any checklist on that day counts.
            Return DataHelper.Scalar("SELECT 1 FROM Schedule WHERE establishmentId = ? AND date(scheduleDate) = date(?) AND (status = 'Completed' OR scheduleId IN (SELECT ID_CH_tblAgendamentor FROM ChecklistExecution))", pProjectObjectId, pScheduleDate) IsNot Nothing
        End Function

        ''' Not where the object has an inspection of the checklist that day; p_ProjectServiceID: the object's service row of the checklist, added where missing.
        Shared Function InsertAgendamentorNew(PropAgendamentors As BLAgendamentor, ByRef message As String, ByRef p_ProjectServiceID As Integer) As Integer
            ' Set first so the early return below reports the duplicate.
            message = "RecordAlreadyExists"
            ' Allows one inspection per object, checklist and day.
            If DataHelper.Scalar("SELECT 1 FROM Schedule WHERE establishmentId = ? AND checklistId = ? AND date(scheduleDate) = date(?)", PropAgendamentors.establishmentId, PropAgendamentors.checklistId, PropAgendamentors.scheduleDate) IsNot Nothing Then Return 0
            BLProjectServices.Add(PropAgendamentors.establishmentId, PropAgendamentors.checklistId, False)
            ' Reads the service row's id after Add. CInt turns a Nothing result into 0.
            p_ProjectServiceID = CInt(DataHelper.Scalar("SELECT ProjectServicesId FROM ProjectServices WHERE ProjectObjectId = ? AND ServiceId = ?", PropAgendamentors.establishmentId, PropAgendamentors.checklistId))
            ' Clearing the id makes Insert add a new row; its id is returned.
            PropAgendamentors.scheduleId = 0
            ' A given status is kept; where none is given it becomes Scheduled.
            PropAgendamentors.status = If(PropAgendamentors.status, "Scheduled")
            message = "RecordSavedSuccessfully"
            Return CInt(DataHelper.Insert("Schedule", PropAgendamentors))
        End Function

        ''' The inspection loses its technician, day, status and timings, and waits to be scheduled again (not once finished).
        Shared Function DeleteAgendamentorService(pAgendamentorid As Integer) As Boolean
            ' Only unfinished inspections are cleared; project, object and checklist stay.
            Dim cleared = DataHelper.Execute("UPDATE Schedule SET inspectorId = NULL, scheduleDate = NULL, startTime = NULL, endTime = NULL, status = NULL WHERE scheduleId = ? AND " & Unfinished, pAgendamentorid) > 0
            ' Timings are deleted only when the inspection was cleared.
            If cleared Then DataHelper.Execute("DELETE FROM AgendamentorTimings WHERE AgendamentorId = ?", pAgendamentorid)
            Return cleared
        End Function

        ''' The inspection and its timings lose their technician while no checklist of it was started; the days stay.
        Shared Function DeAllocateScheduleInformation(pAgendamentorid As Integer) As Boolean
            ' NotStarted keeps any inspection whose checklist was started. The status is cleared
            ' along with the technician.
            Dim cleared = DataHelper.Execute("UPDATE Schedule SET inspectorId = NULL, status = NULL WHERE scheduleId = ?" & NotStarted, pAgendamentorid) > 0
            ' The timings keep their days and lose only the technician.
            If cleared Then DataHelper.Execute("UPDATE AgendamentorTimings SET TechnicoId = NULL WHERE AgendamentorId = ?", pAgendamentorid)
            Return cleared
        End Function

        ''' "" where the inspection is completed, else why not.
        Private Shared Function Incomplete(scheduleId As Long) As String
            ' Scalar gives Nothing only where no row exists. ifnull turns a NULL status into '',
            ' which counts as not completed.
            Dim status = DataHelper.Scalar("SELECT ifnull(status, '') FROM Schedule WHERE scheduleId = ?", scheduleId)
            Return If(status Is Nothing, "RecordNotFound", If(status = "Completed", "", "InspectionNotCompleted"))
        End Function

        Private Shared Function Followed(scheduleId As Long) As Boolean
            ' A follow-up inspection points back to this one through parentScheduleId.
            Return DataHelper.Scalar("SELECT 1 FROM Schedule WHERE parentScheduleId = ?", scheduleId) IsNot Nothing
        End Function

        ''' A new inspection may follow a completed one; messageConfirm asks first where one follows it already.
        Function ValidNewScheduleCreation(pScheduleId As Long, ByRef messageAlert As String, ByRef messageConfirm As String) As Boolean
            messageAlert = Incomplete(pScheduleId)
            ' Set independently of messageAlert; it does not change the result.
            messageConfirm = If(Followed(pScheduleId), "ReInspectionAlreadyExists", "")
            Return messageAlert = ""
        End Function

        ''' A completed inspection may be reopened while no later inspection follows it.
        Function ValidReOpenSchedule(pScheduleId As Long, ByRef messageKey As String) As Boolean
            messageKey = Incomplete(pScheduleId)
            ' A follow-up matters only once the inspection is completed; otherwise the key from
            ' Incomplete stands.
            If messageKey = "" AndAlso Followed(pScheduleId) Then messageKey = "ReInspectionAlreadyExists"
            Return messageKey = ""
        End Function

        ''' True where the project's object has the inspection; isDeleted: it was deleted (not once a checklist of it was started).
        Function DeleteInspections(loginUserId As Integer, projectId As Integer, projectObjectId As Integer, scheduleId As Integer, ByRef isDeleted As Boolean) As Boolean
            ' Matches the inspection only where its object has the given id and belongs to the
            ' given project. Parameters come as scheduleId, object, project.
            Const Inspection = "scheduleId = ? AND establishmentId IN (SELECT establishmentId FROM Establishment WHERE establishmentId = ? AND entityId = ?)"
            ' Checked before the deletion, so True can come with isDeleted False where a checklist
            ' was started.
            DeleteInspections = DataHelper.Scalar("SELECT 1 FROM Schedule WHERE " & Inspection, scheduleId, projectObjectId, projectId) IsNot Nothing
            ' Remove appends NotStarted and logs the deletion.
            isDeleted = Remove(loginUserId, Inspection, scheduleId, projectObjectId, projectId) > 0
        End Function
    End Class
End Namespace
