Imports PI.Entity.Transactions

Public Class ChecklistExecutionTests
    Implements IDisposable

    ''' <summary>
    ''' Each test gets a fresh Harness: xUnit builds a new class instance per test and calls Dispose
    ''' afterwards, so every test starts from the rows the constructor seeds.
    ''' </summary>
    Private ReadOnly harness As New Harness()
    Private ReadOnly obj, sched As Long
    ''' <summary>
    ''' Error output of SaveExecution, filled through Answer and read by the tests right after each
    ''' call.
    ''' </summary>
    Private err As Long

    ''' Inspection INS-1 by technician 1 of object Shop (project Acme), checklist 7: node 1 over questions 2, 3.
    Public Sub New()
        harness.Login()
        ' Checklist 7 is seeded directly: node 1 has ParentId 0, which marks a root, and nodes 2
        ' and 3 are its children, the questions the tests answer.
        PI.Data.DataHelper.Execute("INSERT INTO Checklist (checklistId, clientId, checklistName) VALUES (7, 1, 'Hygiene'); INSERT INTO CheckListConfig (ID, ID_PI_Checklist, ParentId) VALUES (1, 7, 0), (2, 7, 1), (3, 7, 1)")
        ' Each save feeds the next: the entity id becomes the object's entityId, and the object id
        ' becomes the inspection's establishmentId.
        Dim e = Save(Function(c) c.SaveEntity(1, 1, 1, 1, New Entity With {.entityName = "Acme"}))
        obj = Save(Function(c) c.SaveObject(1, 1, 1, 1, New Establishment With {.entityId = e, .establishmentName = "Shop"}))
        sched = Save(Function(c) c.SaveQuickInspection(1, 1, 1, 1, New InspectionDetails With {.establishmentId = obj, .checklistId = 7, .inspectorId = 1, .scheduleCode = "INS-1"}))
    End Sub

    Private Function Save(operation As Func(Of ITransactions, ServiceResult)) As Long
        Return harness.Call(operation).id
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    Private Function Run(Of T)(operation As Func(Of IChecklistProcess, T)) As T
        Return harness.Call(operation)
    End Function

    Private Function Answer(q As Long, text As String) As Long
        Return Run(Function(c) c.SaveExecution(sched, 1, q, 3, text, 0, "", 0, err, text))
    End Function

    <Fact>
    Public Sub SaveExecution_ReadUpdateDelete()
        Dim id = Answer(2, "dirty")
        ' Array elements are evaluated left to right, so each err entry reads the value left by
        ' the Answer just before it: a second answer to question 2 returns the same id with error
        ' 0, while question 99 returns 0 with error 1.
        Assert.Equal({id, 0, 0, 1}, {Answer(2, "wet"), err, Answer(99, "x"), err})
        Assert.Equal("wet", Run(Function(c) c.GetExecutionDetailsdata(2, 7, 0, 0, sched, 0, 0)).Single().Observations)
        Dim exe = Run(Function(c) c.GetAgendamentorChecklistExecution(obj, 7)).Single()
        Assert.Equal(Run(Function(c) c.GetprojectServiceId(obj, 7)), exe.ID_ProjectService)
        ' And, not AndAlso, so both updates run even when the first returns False.
        Assert.True(Run(Function(c) c.UpdateFormulaResult(id, 5)) And Run(Function(c) c.UpdateChecklistExecutionEndDate(sched)))
        Assert.NotNull(Run(Function(c) c.GetExecutionData(0, 7, exe.ID, 0, 0, 0)).Single().EndDate)
        Assert.Equal({True, False}, {Run(Function(c) c.DeleteCheckListExecutionDetails(id)), Run(Function(c) c.DeleteCheckListExecutionDetails(id))})
        Assert.Equal(1, Run(Function(c) c.DeleteAllExecutions(sched, 0, 0, 7)))
        Assert.Empty(Run(Function(c) c.GetExecutionData(0, 0, 0, 0, 0, sched)))
    End Sub

    <Fact>
    Public Sub WalkExecution_AnswersCountsAlerts()
        Dim id = Answer(2, "dirty"), exe = Run(Function(c) c.GetExecutionData(2, 7, 0, 0, 0, sched)).Single().ID
        ' Questions 2 and 3 come back under node 1 in that order; only 2 has an answer, so the
        ' missing execution of 3 maps to 0.
        Assert.Equal({id, 0}, Run(Function(c) c.GetConfiqurationInitialSetWithExecutionSet(7, 1, sched)).Select(Function(n) If(n.Execution?.ID, 0)))
        Assert.Equal(1, Run(Function(c) c.GetConfiqurationParentSetWithExecutionSet(1, 7, sched)).Single().ID)
        Assert.Equal("dirty", Run(Function(c) c.GetConfiqurationCurrentSetWithExecution(3, sched))(0).Execution.Observations)
        ' With one of the two questions answered the count reads 1/2; an unknown execution 9 still
        ' reports 0/2 for the checklist, and question 3, never answered, has no alert.
        Assert.Equal({"1/2", "0/2", "2", Nothing, "dirty", Nothing}, {Run(Function(c) c.GetExecutionCount(exe, 7)), Run(Function(c) c.GetExecutionCount(9, 7)), Run(Function(c) c.GetLastExecutedData(exe)), Run(Function(c) c.GetLastExecutedData(999)), Run(Function(c) c.GetAlert(2)), Run(Function(c) c.GetAlert(3))})
        Assert.Equal(id, Run(Function(c) c.GetExecutionChildList(exe, 0, 1)).Single().ID)
        Assert.Equal({True, False}, {Run(Function(c) c.LITE_CheckAllowMultipleAnswer(exe, id, 1)), Run(Function(c) c.LITE_CheckAllowMultipleAnswer(exe, 0, 1))})
        PI.Data.DataHelper.Execute("INSERT INTO RiskFactor VALUES (4, 1, 'Fire'); INSERT INTO RiskScale VALUES (1, 4, 9, 'High')")
        Assert.Equal("Fire High", Run(Function(c) c.GetRiskFactorForRelavantScale(9)).Select(Function(r) r.RiskFactor & " " & r.ScaleValue).Single())
    End Sub

    <Fact>
    Public Sub TechnicianProjects_UntilCompletedAndReopened()
        ' Every entity gets type 2 so the project lookup by type 2 finds the seeded entity, while
        ' type 3 finds nothing.
        PI.Data.DataHelper.Execute("UPDATE Entity SET entityTypeId = 2")
        Dim count As Integer
        Assert.Equal({"Acme", "INS-1", "Shop"}, {Run(Function(c) c.GetProjectNameBasedTipo(Nothing, 2)).Single().entityName, Run(Function(c) c.GetClientProjForPi(1, 0)).Single().scheduleCode, Run(Function(c) c.GetClientProjWithOnlyProjectObjectAndcheckListForPI(1, 0)).Single().establishmentName})
        ' Among the seeded names the search text occurs only in Shop; the matching row carries the
        ' checklist name, and count receives the filtered total.
        Assert.Equal("Hygiene", Run(Function(c) c.GetClientProjForPiFilter(1, 0, 1, 9, count, "ho")).Single().checklistName)
        Assert.Equal({0, 0, 0}, {Run(Function(c) c.GetClientProjForPiFilter(1, 0, 1, 9, count, "zz")).Count, count, Run(Function(c) c.GetProjectNameBasedTipo(1, 3)).Count})
        ' Reopening an inspection that is not yet closed returns 0; the status updates, first by
        ' object with no schedule and then by schedule, each return 1.
        Assert.Equal({0, 1, 1, 0}, {Run(Function(c) c.ReopenAgendamentorStatusForPI(sched, 0, 0, 0, 1, 7)), Run(Function(c) c.GetProjectNameForPI(1)).Count, Run(Function(c) c.UpdateAgendamentorStatusForPI(Nothing, 0, 0, obj, 1)), Run(Function(c) c.UpdateAgendamentorStatusForPI(sched, 0, 0, 0, 1))})
        ' Once closed the inspection leaves the technician's project list, a new answer yields id
        ' plus error equal to 1, and reopening now returns 1.
        Assert.Equal({0, 1, 1}, {Run(Function(c) c.GetProjectNameForPI(1)).Count, Answer(2, "x") + err, Run(Function(c) c.ReopenAgendamentorStatusForPI(sched, 0, 0, 0, 1, 7))})
        Assert.Equal("Reopened", Run(Function(c) c.GetSchedule(0, 0, 0, 0, "INS-1")).Single().status)
    End Sub
End Class
