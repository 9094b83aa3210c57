''' <summary>
''' Drives IChecklistBasicBinding through the harness against a database seeded per test: xUnit
''' makes a new instance for each Fact, and its constructor seeds checklist 7 and then creates,
''' through the service itself, the entity, establishment and schedule that every test filters by.
''' Run passes one call to harness.Call and returns its result, and Answer saves an answer on that
''' schedule. ByRef results land in the shared fields message, field, err and errorCode.
''' Interpolated strings and array literals are evaluated left to right, so a field placed after a
''' call shows what that call wrote. Most asserts pack several results into one string, so a
''' mismatch shows them all.
''' </summary>
Public Class ChecklistBasicBindingTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    Private ReadOnly project, obj, sched As Long
    Private ReadOnly bytes As Byte() = {1, 2, 3}
    Private message, field As String
    Private err As Long
    Private errorCode As Integer

    ''' Checklist 7: question 1, answers 2 (positive) and 3; inspection INS-1 of Shop (project Acme) by user 1.
    Public Sub New()
        ' Ids are given explicitly because tests compare against them; answers 2 and 3 have
        ' ParentId 1, making them options of question 1.
        PI.Data.DataHelper.Execute("INSERT INTO Checklist (checklistId, clientId, checklistName) VALUES (7, 1, 'Hygiene'); INSERT INTO CheckListConfig (ID, ID_PI_Checklist, ParentId, Description, IsPositive) VALUES (1, 7, 0, 'Clean', 0), (2, 7, 1, 'Yes', 1), (3, 7, 1, 'No', 0)")
        ' ReadOnly fields can only be set here; project and obj hold the new entity and
        ' establishment ids.
        project = Run(Function(c) c.CreateEntity("Acme", "500", message, field, 1))
        obj = Run(Function(c) c.CreateEstablishment("Shop", "", "", "", project, 0, 1, message))
        Dim service = 7
        sched = Run(Function(c) c.InsertAgendamentorNew(message, project, obj, service, "0", "INS-1", 1))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    Private Function Run(Of T)(operation As Func(Of IChecklistBasicBinding, T)) As T
        Return harness.Call(operation)
    End Function

    Private Function Answer(answerId As Long, text As String) As Long
        ' The last ByRef argument writes the service's error code to err; text is the observation
        ' saved with the answer, read back later as Observations.
        Return Run(Function(c) c.SaveExecution(sched, 1, answerId, 3, text, 0, "", 0, err))
    End Function

    <Fact>
    Public Sub Schedules_InsertFindPage()
        Dim service = 7, count = 0, today = Date.Today
        ' A second schedule for the same project and object is refused with 0 and
        ' RecordAlreadyExists, even with another code and date.
        Assert.Equal("0 RecordAlreadyExists", $"{Run(Function(c) c.InsertAgendamentorNew(message, project, obj, service, today.ToString("s"), "X", 1))} {message}")
        Assert.Equal("INS-1 Scheduled", Run(Function(c) c.GetAgendamentorFilterList(project, obj, "0", 7, "0", 1)).Select(Function(s) s.scheduleCode & " " & s.status).Single())
        ' "acm" finds Acme regardless of case; count receives the total, 1.
        Assert.Equal(sched, Run(Function(c) c.GetScheduledProjectsWithPaging(1, "acm", today, today, 0, 5, count, "INS", False, 0)).Single().ScheduleId)
        Assert.Equal(1, count)
    End Sub

    <Fact>
    Public Sub QuickCreation_Lookups()
        PI.Data.DataHelper.Execute("INSERT INTO PIServiceTypes (PIServiceTypesId, ClientId, Description) VALUES (5, 1, 'Food')")
        ' Reusing NIF 500 and the name Shop is refused: 0 with RecordAlreadyExists and field NIF,
        ' then 0 for the establishment.
        Assert.Equal("0 RecordAlreadyExists NIF 0", $"{Run(Function(c) c.CreateEntity("B", "500", message, field, 1))} {message} {field} {Run(Function(c) c.CreateEstablishment("Shop", "", "", "", project, 0, 1, message))}")
        Dim client = Run(Function(c) c.CreateClient("Beta", 1, message)), product = 0
        Assert.Equal($"0 {client}", $"{Run(Function(c) c.CreateClient("Beta", 1, message))} {Run(Function(c) c.GetClientsLookup("bet")).Single().Id}")
        ' product is ByRef; the next assert expects it set to 5, the only service type seeded.
        Dim fair = Run(Function(c) c.CreateProject("Fair", 1, 1, 0, product, message))
        Assert.Equal($"{fair} 5 2", $"{Run(Function(c) c.GetProjectsLookup(1, 0, "fa")).Single().Id} {product} {Run(Function(c) c.GetTechnicianProjectsLookup(1)).Count}")
        Assert.Equal({"Hygiene", "Acme", "Shop", "Food"}, {Run(Function(c) c.GetCheckListLookup(fair)), Run(Function(c) c.GetEntityLookup("acm")), Run(Function(c) c.GetEstablishmentLookup(project)), Run(Function(c) c.GetProductsLookupData())}.Select(Function(l) l.Single().Name))
        Assert.Equal($"500 {sched}", $"{Run(Function(c) c.GetProjectDetails(project)).Single().NIF} {Run(Function(c) c.GetProjectObjectDetails(obj)).Single().ScheduleId}")
        ' Start and end are 33 and 35 hours after today's midnight, that is 09:00 to 11:00
        ' tomorrow.
        Dim quick = New QuickProcess With {.dbProjectId = project, .dbEstablishmentID = obj, .dbChecklistId = 7, .dbTechnicianId = 1, .dbStartTime = Date.Today.AddHours(33), .dbEndTime = Date.Today.AddHours(35)}, id = 0L
        ' And, not AndAlso, still evaluates left to right, so id is read after the call has
        ' written it.
        Assert.True(Run(Function(c) c.CreateQuickScheduleForFeedback(quick, message, id)) And id > sched)
        ' A check for tomorrow at 10:00 is expected to clash with technician 1's 09:00 to 11:00
        ' quick schedule, giving TechnicianNotAvailable.
        Assert.Equal("True TechnicianNotAvailable", $"{Run(Function(c) c.CheckScheduleExist(0, obj, 8, Date.Today.AddDays(1), Date.Today.AddHours(10), 1, 1, message))} {message}")
    End Sub

    <Fact>
    Public Sub Answers_SaveWalkReadDelete()
        Dim id = Answer(3, "dirty"), exe = 0L, positive, negative, general As Integer
        ' The second answer to the same question returns the same id with err 0; answer 99 gives 0
        ' and err 1.
        Assert.Equal({id, 0, 0, 1}, {Answer(3, "wet"), err, Answer(99, "x"), err})
        Dim other = Run(Function(c) c.SaveExecutionWithCoordinates(sched, 1, 2, 1, "", 0, "", 0, err, "8.1", "40.2", exe))
        ' GetPositiveNegativeCount returns 2 and splits it as positive 1, negative 0 and general
        ' 1, over the two execution rows.
        Assert.Equal("True 1 2 1 0 1 2", $"{Run(Function(c) c.GetAnswers(sched, 1)).TrueForAll(Function(a) a.IsSelected)} {Run(Function(c) c.GetCheckListConfigQuestion_Count(7))} {Run(Function(c) c.GetPositiveNegativeCount(sched, positive, negative, general))} {positive} {negative} {general} {Run(Function(c) c.GetExecutionDetailsByScheduleID(sched)).Count}")
        ' The later answer comes first in the iPad question list.
        Assert.Equal({other, id}, Run(Function(c) c.GetCheckListConfigurationQuestionForIPad(7, sched)).Select(Function(q) q.ExecutionDetailsId.Value))
        ' Once answered, the schedule's status moves from Scheduled to Opened.
        Assert.Equal("Opened", Run(Function(c) c.GetAgendamentorFilterList(0, 0, "INS-1", 0, "0", 0)).Single().status)
        ' The second delete of the same row returns False; the LITE delete returns 0 for answer 2
        ' and 1 when given obj and 1.
        Assert.Equal("True False 0 1", $"{Run(Function(c) c.DeleteExecutionDetails(other))} {Run(Function(c) c.DeleteExecutionDetails(other))} {Run(Function(c) c.LITE_DeleteExecutionDetailsIPad(0, 0, 7, 1, sched, 2, 0, 0))} {Run(Function(c) c.LITE_DeleteExecutionDetailsIPad(0, 0, 7, 1, sched, 0, obj, 1))}")
    End Sub

    <Fact>
    Public Sub Statistics_Reports()
        Answer(3, "wet")
        Dim from = Date.Today.AddDays(-1), until = Date.Today.AddDays(1)
        ' errorCode, read last, is 4 after the report for type 2 found nothing.
        Assert.Equal("1 1 1 1 0 4", $"{Run(Function(c) c.GetQuestionAnswersWithCount(project, obj, 7, Nothing, from, until)).Single().AnswerCount} {Run(Function(c) c.ExecutionCounts(project, 0, 0, from, until)).NegativeCount} {Run(Function(c) c.GetQuestionIDs(0, obj, 0, from, until)).Single()} {Run(Function(c) c.GetScheduleReport(project, obj, 7, 1, from, until, errorCode)).Single().AnswerCount} {Run(Function(c) c.GetScheduleReport(project, obj, 7, 2, from, until, errorCode)).Count} {errorCode}")
        Assert.Equal("wet", Run(Function(c) c.GetCommentsFromExecutionForQuestion(project, 0, 7, 1)).Single().Observations)
        Dim report = Run(Function(c) c.InsertTblReportGeneration(sched, 1, 0, "R", errorCode))
        ' Repeating the insert returns the same report id with errorCode 0; schedule 99 gives 0
        ' and errorCode 4.
        Assert.Equal($"{report} 0 0 4", $"{Run(Function(c) c.InsertTblReportGeneration(sched, 1, 0, "R", errorCode))} {errorCode} {Run(Function(c) c.InsertTblReportGeneration(99, 1, 0, "R", errorCode))} {errorCode}")
        Assert.True(File.Exists(Run(Function(c) c.ReportGeneration(sched, 1, 0, 0, "R", errorCode, True, "", True, "1", True, 0, ""))))
    End Sub

    <Fact>
    Public Sub Files_UploadDownloadImages()
        Dim name = "a.png", missing = "b", detail = Answer(3, "")
        Run(Function(c) c.UploadFile(bytes, name, 2))
        ' The download of a missing file returns Nothing and leaves errorCode 4, which the next
        ' assert reads.
        Assert.Equal({bytes, Nothing}, {Run(Function(c) c.DownloadFile_Ipad(name, errorCode)), Run(Function(c) c.DownloadFile_Ipad(missing, errorCode))})
        ' AQID is the Base64 of the bytes 1, 2, 3 saved as the answer's image.
        Assert.Equal("4 p.png AQID True", $"{errorCode} {Run(Function(c) c.InsertChecklistImages_Ipad(detail, "p.png", "", bytes, "", ""))} {Run(Function(c) c.GetImageData(detail)).Single().ImageBase64String} {Run(Function(c) c.UploadSignature(sched, bytes))}")
    End Sub

    <Fact>
    Public Sub AdHoc_ImagesReportDelete()
        PI.Data.DataHelper.Execute("INSERT INTO AdHocStatus (AdHocStatusId, Description) VALUES (1, 'Open')")
        Dim id = Run(Function(c) c.Insert_AdHocExecution(New BLAdHocExecution With {.dbID_CH_tblAgendamentor = sched, .dbID_PI_AdHocStatus = 1}))
        Dim image = Run(Function(c) c.InsertAdHocExecutionImages(id, 1, {9}))
        ' Inserts for an unknown schedule or execution 99 return 0; the update returns the
        ' execution's id.
        Assert.Equal($"0 0 {id}", $"{Run(Function(c) c.Insert_AdHocExecution(New BLAdHocExecution With {.dbID_CH_tblAgendamentor = 99}))} {Run(Function(c) c.InsertAdHocExecutionImages(99, 1, bytes))} {Run(Function(c) c.Update_AdHocExecution(New BLAdHocExecution With {.dbID = id, .dbDescription = "Leak"}))}")
        ' Replaces the image's single byte 9 with bytes, which the assert on Images below then
        ' expects.
        Run(Function(c) c.UpdateAdHocExecutionImages(image, 1, bytes))
        Dim adHoc = Run(Function(c) c.GetAdHocExecution(id))
        ' GeAdHocSchedules("ins", 1) finds INS-1 regardless of case.
        Assert.Equal($"Leak Open {id} {sched}", $"{adHoc.dbDescription} {Run(Function(c) c.Get_AdHocStatus()).Single().Description} {Run(Function(c) c.GetAdHocExeIdList(sched)).Single()} {Run(Function(c) c.GeAdHocSchedules("ins", 1)).Single().scheduleId}")
        Assert.Equal(bytes, adHoc.Images.Single().dbFileBytes)
        Assert.True(File.Exists(Run(Function(c) c.GenerateAdhocReport(sched, 0, 0, 1, False))))
        ' Each delete succeeds once and returns False when repeated.
        Assert.Equal("True False True False", $"{Run(Function(c) c.DeleteAdHocExecutionImage(image))} {Run(Function(c) c.DeleteAdHocExecutionImage(image))} {Run(Function(c) c.DeleteAdHocExecution(id))} {Run(Function(c) c.DeleteAdHocExecution(id))}")
    End Sub

    <Fact>
    Public Sub Formula_DynamicTerms()
        Dim text = ""
        PI.Data.DataHelper.Execute("INSERT INTO FormulaConfigDetails (FormulaHeaderId, SortOrder, Expression, IsDynamic) VALUES (6, 1, '2', 0), (6, 2, '+ 3', 1)")
        ' Expects one element back and text joining both expressions in SortOrder with a space.
        Assert.Equal("1 2 + 3", $"{Run(Function(c) c.GetFormulaConfigDetailsForHeaderId(6, True, text)).Count} {text}")
    End Sub
End Class
