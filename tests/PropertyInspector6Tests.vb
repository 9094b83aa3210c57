Imports PI.Data
Imports TELTATRA.Business.CHReports

Public Class PropertyInspector6Tests
    Implements IDisposable

    ''' <summary>
    ''' Each Fact gets a new class instance and its own harness, released in Dispose.
    ''' </summary>
    Private ReadOnly harness As New Harness()

    ''' Execution 6 of inspection 5 answers question 10: 12 (no), 11 (yes).
    Private Sub Run(test As Action(Of IPropertyInspector))
        ' User 7 is the project's technician and user 8 its commercial manager; answer 20 (No)
        ' carries the non-conformity "NC" while answer 21 (Yes) has none, and checklist 3's Carga
        ' of 2 feeds the service load report.
        DataHelper.Execute("INSERT INTO Users (UserId, UserName, Password) VALUES (7, 't', ''), (8, 's', ''); INSERT INTO Entity (entityId, clientId, TechnicoId, GestorCommertialId) VALUES (1, 1, 7, 8);
            INSERT INTO Establishment (establishmentId, entityId, PEStatusId) VALUES (2, 1, 1); INSERT INTO Checklist (checklistId, Carga) VALUES (3, 2);
            INSERT INTO Schedule (scheduleId, clientId, establishmentId, checklistId, inspectorId, scheduleDate, requestTypeId, StatusID) VALUES (5, 1, 2, 3, 7, '2026-03-10', 1, 1);
            INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor, ReportGenerationDate) VALUES (6, 5, '2026-03-12'); INSERT INTO CheckListConfig (ID, ParentId, Description, IsPositive) VALUES (10, 0, 'Q', 0), (11, 10, 'Yes', 1), (12, 10, 'No', 0);
            INSERT INTO ChecklistExecutionDetails (ID, ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration, Scale, NonConfirmation) VALUES (20, 6, 12, 2, 'NC'), (21, 6, 11, 3, NULL);
            INSERT INTO ProjectRelatorio (ProjectId, EmployeeId, TargetDate) VALUES (1, 7, '2026-03-20'); INSERT INTO BookMarkMaster VALUES (1, 'B', 1); INSERT INTO AgendamentorTimings (AgendamentorId, TechnicoId) VALUES (5, 7)")
        harness.Call(Of IPropertyInspector, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub ReportsAndStatistics()
        Run(Sub(service)
            Dim count As Integer
            ' The service load is 2, taken from checklist 3's Carga; each other query is expected
            ' to find the single seeded row.
            Assert.Equal({1, 1, 1, 2D, 1, 1}, {service.GetRepStatusByTechnicoAndComerical(New RepStatusByTechnicoAndComericalFilter With {.GestorCommertialId = 8}).Count, service.GetRepStatusByTechnico(New RepStatusByTechnicoFilter()).Count,
                service.GetRelatorioCarga(New BLRptRelatorioCarga()).Single().ReportCount, service.GetServiceCarga(New BLRptServiceCarga()).Single().Carga, service.GetReportsinProduction(1).Count, service.GetAgentorServiceDetails(7, 5, 2).Count})
            ' Only the first range is expected to contain a report, so the second page is empty
            ' and count becomes 0.
            Assert.Equal({1, 0, 0}, {service.GetUsageStatistics("2026", "3", "2026", "4").Single().ReportCount, service.GetPagingUsageStatistics(1, 9, count, "Def", "2026", "1", "2026", "2").Count, count})
            ' The NC query from a later start date finds nothing; the summary without date lists
            ' both answers, the popup for answer 20 shows "NC", and object 2's employee is user 7.
            Assert.Equal({"NC", 1, 0, 2, "NC", 7L}, {service.GetPagingNCReports(1, 9, count, "Q", 5, 1, Nothing, Nothing).Single().NonConfirmation, count, service.GetNCReports(0, 0, #3/11/2026#, Nothing).Count, service.GetInspectionSummaryWithoutDate(1, 2, 3).Count,
                service.GetInspectionSummaryPopup(10, 12, 20).NonConfirmation, service.GetObjectWiseEmployee(2).Single().UserId})
        End Sub)
    End Sub

    <Fact>
    Sub ReportGeneration()
        Run(Sub(service)
            Dim number As String = Nothing, key As String = Nothing, count As Integer
            Dim report As New BLGerarRelatorio With {.CheckListExecutionId = 6, .ReportDate = #3/1/2026#}
            ' A second in-progress insert for id 1 returns False until DeleteReprotInProgress
            ' clears it.
            Assert.Equal({True, False, True, True}, {service.InsertReprotInProgress("T", 1), service.InsertReprotInProgress("T", 1), service.IsReportInProgress(1), service.DeleteReprotInProgress(1)})
            ' The first insert writes the generated report number into number; a second insert for
            ' the same execution reports RecordAlreadyExists.
            Assert.Equal({"RecordSavedSuccessfully", "2026/0001", "RecordAlreadyExists", 1L}, {service.InsertGerarRelatorios(report, number), number, service.InsertGerarRelatorios(report, number), service.InsertStaticContent(New BLStaticContent With {.RptGenId = 1}, key)})
            ' Deleting id 0 reports not found; deleting id 1 succeeds and leaves no static content
            ' for it.
            Assert.Equal({1, 1, "RecordNotFound", "RecordDeletedSuccessfully", 0}, {service.GetGerarRelatorioPagingData(1, 10, count, "2026", 0).Count, count, service.DeleteGerarRelatorios(0), service.DeleteGerarRelatorios(1), service.GetStaticReportGenData(1).Count})
        End Sub)
    End Sub

    <Fact>
    Sub ExecutionResultAndStatus()
        Run(Sub(service)
            Dim message As String = Nothing, result As New BLChecklistExecutionResult With {.ExecutionId = 6}
            ' The second result insert for execution 6 returns 0; the same answers score 5 under
            ' the inspection product type and 50 under audit.
            Assert.Equal({1D, 0D, 5D, 50D}, {service.InsertChecklistExecutionResult(result), service.InsertChecklistExecutionResult(result), service.GetCheckListExecutionResultPreview(6, BaseBusiness.ProductType.Inspection).TotalScore, service.GetCheckListExecutionResultPreview(6, BaseBusiness.ProductType.Audit).TotalScore})
            ' A second CompleteExecution fails and sets message to RecordNotFound; the reopen
            ' succeeds, leaving two history entries for object 2.
            Assert.Equal({True, False, "RecordNotFound", True, 2}, {service.CompleteExecution(5, 4, 1, 2, 7, message), service.CompleteExecution(5, 4, 1, 2, 7, message), message, service.ReopenExecution(Nothing, 4, 1, 2, 7, message), service.GetHistoryStatus(2).Count})
        End Sub)
    End Sub

    <Fact>
    Sub CorrectiveActionGroupsAndDefects()
        Run(Sub(service)
            Dim key As String = Nothing
            Dim group As New BLCorrectiveActionsGroup With {.Description = "Leak"}
            ' The repeated group insert returns 0 and sets key to RecordAlreadyExists.
            Assert.Equal({1L, 0L, "RecordAlreadyExists"}, {service.InsertCorrectiveActionsGroup(group, key), service.InsertCorrectiveActionsGroup(group, key), key})
            DataHelper.Execute("INSERT INTO CorrectiveActions (CorrectiveActionsGroupId) VALUES (1)")
            ' Deleting group 1 returns 0 once a corrective action refers to it; a defect for
            ' object 2 is accepted under project 1 but not project 9.
            Assert.Equal({0L, 1L, 0L, 1L}, {service.DeleteCorrectiveActionsGroup(1), service.InsertDefectsEntry(New BLDefects With {.ProjectId = 1, .ProjectObjectId = 2}), service.InsertDefectsEntry(New BLDefects With {.ProjectId = 9, .ProjectObjectId = 2}),
                service.DeleteDefects(1)})
        End Sub)
    End Sub

    <Fact>
    Sub BookmarksAndEnterprises()
        Run(Sub(service)
            Dim count As Long
            Dim item = service.GetBookmarkConfigMappingItem().Single()
            item.CheckListConfigId = 11
            ' The return value of AssignEnterprise is not checked; its effect shows up as
            ' IsAssigned below.
            service.AssignEnterprise(7, 1, 1, True)
            ' The changed config id is saved and read back as 11, and count receives the single
            ' enterprise row.
            Assert.Equal({True, 11L, True, 1L}, {service.UpdateBookmarkConfigMapping({item}.ToList()), service.GetBookmarkConfigMappingItem().Single().CheckListConfigId,
                service.GetAllEnterpriseDetails(7, 7, count).Single().IsAssigned, count})
        End Sub)
    End Sub
End Class
