Imports PI.Data

Public Class PropertyInspector5Tests
    Implements IDisposable

    ''' <summary>
    ''' Each Fact runs on a new class instance and therefore its own harness, released in Dispose.
    ''' </summary>
    Private ReadOnly harness As New Harness()

    ''' Project 1, object 2, checklist 3 (question 10: yes 11, no 12), technician 7's inspection 5, its execution 6 (answers: 20 no, 21 yes).
    Private Sub Run(test As Action(Of IPropertyInspector))
        ' Beyond the comment above: config rows 30 and 31 belong to checklist 4 and point back to
        ' 10 and 11 through TemplateConfigId; only report status 1 is active; templates 8 and 10
        ' use checklist 3 and template 9 uses checklist 9; sub-template 10 maps from template 8 to
        ' services 3 and 4; photo a is for service 3 and photo b for service 5.
        DataHelper.Execute("INSERT INTO Entity (entityId) VALUES (1); INSERT INTO Users (UserId, UserName, Password) VALUES (7, 'tech', ''); INSERT INTO Checklist (checklistId, checklistName) VALUES (3, 'Gas');
            INSERT INTO Establishment (establishmentId, entityId, relatorioTypeId) VALUES (2, 1, 4); INSERT INTO Schedule (scheduleId, establishmentId, checklistId, inspectorId, scheduleDate, InspectionResult) VALUES (5, 2, 3, 7, '2026-03-10', 'OK');
            INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor, ID_ProjectService, ID_PI_Checklist) VALUES (6, 5, 5, 3); INSERT INTO ChecklistExecutionDetails (ID, ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration, Scale) VALUES (20, 6, 12, 2), (21, 6, 11, 2);
            INSERT INTO CheckListConfig (ID, ID_PI_Checklist, ParentId, Description, BookMark, IsPositive, TemplateConfigId) VALUES (10, 3, 0, 'Q', 'B', 0, 0), (11, 3, 10, 'Yes', '', 1, 0), (12, 3, 10, 'No', '', 0, 0), (30, 4, 0, '', '', 0, 10), (31, 4, 10, '', '', 0, 11);
            INSERT INTO BookMarkMaster VALUES (1, 'B', 1), (2, 'Valve', 1); INSERT INTO Observation VALUES (1, 0, 'Rust'); INSERT INTO CheckListExeCmpHistory VALUES (1, 6, ''); INSERT INTO CorrectiveActions VALUES (1, 0, 0, 0, 'Fix');
            INSERT INTO ReportStatus VALUES (1, 'Approved', 'C', 1), (2, 'Old', 'C', 0); INSERT INTO ProjectServices (ProjectServicesId, ProjectObjectId, ServiceId, IsRelatorio) VALUES (1, 2, 3, 1);
            INSERT INTO RelatorioTemplate (RelatorioTemplateId, Description, ProductId, ChecklistId, IsCustom) VALUES (8, 'T', 0, 3, 0), (9, 'X', 0, 9, 0), (10, 'U', 0, 3, 0); INSERT INTO SubTemplateMapping VALUES (1, 8, 10, 3), (2, 8, 10, 4);
            INSERT INTO PhotoManagement (PhotoManagementId, ProjectId, ProjectObjectId, ServiceId, AgendamentorId, PhotoName, Description) VALUES (1, 1, 2, 3, 0, 'a', ''), (2, 1, 2, 5, 0, 'b', ''); INSERT INTO ProjectDocuments (ProjectDocumentsId, DocumentName) VALUES (1, 'Plan');
            INSERT INTO ProjectObjectDocuments VALUES (1, 1, 2)")
        ' Rows are seeded first; the Action is adapted to Call's Func signature, and DynamicInvoke
        ' returns Nothing for a Sub.
        harness.Call(Of IPropertyInspector, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub Bookmarks()
        Run(Sub(service)
            ' "alv" occurs only inside "Valve", so bookmark 2 is the single match.
            Assert.Equal(2L, service.GetAllBookMark_WithDescription("alv").Single().BookMarkId)
            ' Config 10 carries bookmark B, so bookmark 1 counts as mapped; the lookup is expected
            ' true when 12 is passed third and false when 10, the row that itself carries B, is
            ' passed.
            Assert.Equal({True, True, False}, {service.CheckBookmarkMapping(1), service.CheckListConfigurationBookMarkExistChecking(3, 11, 12, "B"), service.CheckListConfigurationBookMarkExistChecking(3, 11, 10, "B")})
        End Sub)
    End Sub

    <Fact>
    Sub ConfigurationTreeAndImages()
        Run(Sub(service)
            Assert.Equal({True, True}, {service.ParentNodeReMappingForNewServiceConfiquraion(4), service.UpdateChecklistPreAttachedImages(11, "a")})
            ' Children of question 10 come back in the order 11 and 12, and only 11 received the
            ' image.
            Assert.Equal({"a", Nothing}, service.GetChildConfiqurationList(10).Select(Function(node) node.PreAttachedImage))
            ' The first delete clears the image and returns True; the second finds nothing and
            ' returns False.
            Assert.Equal({True, False}, {service.DeleteChecklistPreAttachedImages(11), service.DeleteChecklistPreAttachedImages(11)})
            ' The expected 30 is the root of checklist 4, not the seeded parent 10 of row 31.
            Assert.Equal(30L, service.GetInitalParent(31))
            Assert.Single(service.GetObservationsConfiq())
        End Sub)
    End Sub

    <Fact>
    Sub ExecutionRecord()
        Run(Sub(service)
            ' These writes run first so that GetProjectDetails below can read the generation date
            ' and specification flag back.
            Assert.Equal({True, True, True}, {service.UpdateReportGenerationDate(6, #3/12/2026#), service.UpdatePrintOrMailSentDate(6, 7, 2), service.CheckCompanyInfoExist(3)})
            ' The inspection result "OK" is stored on schedule 5 and reached through execution 6.
            Assert.Equal({"RecordSavedSuccessfully", "OK"}, {service.UpdateSpecificationManagement(6, True), service.GetInspectionResult(6)})
            Dim execution = service.GetProjectDetails(2, 7, 5).Single()
            ' The generation date is the one written above; the inspection date comes from the
            ' schedule's scheduleDate.
            Assert.Equal({#3/12/2026#, #3/10/2026#}, {execution.ReportGenerationDate.Value, service.GetInspectionDate(6)})
            Assert.True(execution.SpecificationManagement)
            Dim change As New BLChecklistExecutionLoging With {.ChecklistExecutionId = 6, .NewValue = "No"}
            ' The call runs before the property is read, so this checks that the returned id
            ' matches the id the call wrote into the change object.
            Assert.Equal(service.SaveChecklistExecutionLoging(change), change.ChecklistExecutionLogingId)
            ' Details 20 and 21 both belong to execution 6; the expected result is 20, the lower
            ' id.
            Assert.Equal(20L, service.GetCheckListExecutionDetailsPrimaryIdUsingCheckListId(6))
            Assert.Equal({True, False}, {service.DeleteCheckListExecution(6), service.DeleteCheckListExecution(6)})
        End Sub)
    End Sub

    <Fact>
    Sub AnswersAndReportData()
        Run(Sub(service)
            ' Both answers use scale 2; answer 11 is a positive option and 12 is not, giving one
            ' satisfied and one not satisfied.
            Dim scale = service.CalculateRiskFactor_ScaleWise(6, 0).Single()
            Dim status = service.GetChecklistsExecutionCounts(1, 0).Single()
            Assert.Equal({2, 1, 1, 1, 1, 0}, {scale.Scale, scale.SatisfiedCount, scale.NotSatisfiedCount, status.InspectionCount, status.ExecutedCount, status.CompletedCount})
            ' The report generation call with True returns both answers; corrective actions are
            ' expected for id 1 only.
            Assert.Equal({2, 2, 1, 0}, {service.GetProjectDetailsForCheckListExecutionDetails(2, 7).Count, service.CheckListExecutionDetailsReportGeneration(6, True).Count, service.GetCorrectiveActionsdata(1).Count, service.GetCorrectiveActionsdata(2).Count})
            ' With False only the negative answer remains, shown with its parent question's text.
            Dim negative = service.CheckListExecutionDetailsReportGeneration(6, False).Single()
            Assert.Equal({"Q", "No"}, {negative.Question, negative.Answer})
        End Sub)
    End Sub

    <Fact>
    Sub OpenAndCloseForTechnician()
        Run(Sub(service)
            Assert.Equal({True, False}, {service.ProjectIsOpenedForPI(1, 2, 7, 5), service.AllServicesCompletedForPI(1, 2, 7, 0)})
            ' Inspection 5 is assigned to technician 7, so closing it as 8 changes nothing and
            ' returns 0, while closing it as 7 returns 1.
            Assert.Equal({0, 1}, {service.CloseAgendamentorStatusForPI(5, 8), service.CloseAgendamentorStatusForPI(5, 7)})
            ' Once closed, the inspection is no longer open and all services count as completed.
            Assert.Equal({False, True}, {service.ProjectIsOpenedForPI(1, 2, 7, 5), service.AllServicesCompletedForPI(1, 2, 0, 0)})
            ' Closing records today's date, returned as yyyy-MM-dd text.
            Assert.Equal(Date.Today.ToString("yyyy-MM-dd"), service.GetLastServiceCompletionDate(1, 2))
        End Sub)
    End Sub

    <Fact>
    Sub ProjectReports()
        Run(Sub(service)
            Dim report As New BLProjectRelatorio With {.ProjectId = 1, .RelatorioTemplateId = 8, .ReportName = "A"}
            ' The returned id is stored on the main report so later calls can address it; the
            ' second list item is the sub-report for object 2 with template 10 and a target date.
            report.ProjectRelatorioId = service.InsertAllProjectRelatorio({report, New BLProjectRelatorio With {.ProjectId = 1, .ProjectObjectId = 2, .RelatorioTypeId = 4, .ReportName = "P", .EmployeeId = 7, .RelatorioSubTemplateId = 10, .TargetDate = #4/1/2026#}}.ToList())
            ' Inserting the same report again is expected to return "-100" instead of an id.
            Assert.Equal({"-100", "A"}, {service.InsertAllProjectRelatorio({report}.ToList()), service.GetRelatorioName(1).Single().ReportName})
            ' The approval data for the main report ends with the sub-report row, whose id the
            ' following calls expect.
            Dim subReportId = service.GetRelatorioDataForApproval(report.ProjectRelatorioId).Last().ProjectRelatorioId
            ' Both the object's report id and its maint report id resolve to the sub-report.
            Assert.Equal({1, subReportId, subReportId, 1, 1}, {service.CheckDuplicationForProjectReportName(1, "A", 0, Nothing), service.GetProjectRelatorioId(1, 2), service.GetMaintRelatorioId(2), service.UpdateProjectRelatorioStatus(report.ProjectRelatorioId, 1), service.GetProjectRelatorioViewAsLevel(1, 8).Count})
            Dim gridRow = service.GetProjectRelatorioViewForGrid(1).Single()
            ' Status 1 carries the description "Approved"; the grid row shows the parent name A
            ' and employee 7's user name.
            Assert.Equal({"Approved", "A", "tech", "P"}, {service.GetRelatorioData(report.ProjectRelatorioId).Single().StatusDescription, gridRow.ParentReportName, gridRow.EmployeeName, service.GetRelatorioInfoByProjectId(1).Single().ReportName})
            Assert.False(service.CheckSubReportStatus(subReportId))
            Assert.Equal({#4/1/2026#, #4/1/2026#}, {service.GetSubReportPrezoLimit(10, 2), service.GetRelatorioDeadlineDate(2)})
            Assert.True(service.UpdateReportActualdeleveryDate(subReportId, Date.Today))
            ' After the actual delivery date is set, the deadline lookup returns Date.MinValue
            ' instead of the target date.
            Assert.Equal(Date.MinValue, service.GetRelatorioDeadlineDate(2))
            report.ReportName = "Y"
            ' After the rename to "Y", deleting by the old name "A" reports not found, while
            ' deleting by id succeeds.
            Assert.Equal({"True", "RecordNotFound", "RecordDeletedSuccessfully"}, {service.UpdateAllProjectRelatorio({report}.ToList()), service.DeleteProjectRelatorioandSubReport(1, "A"), service.DeleteAllProjectRelatorio({CInt(report.ProjectRelatorioId)}.ToList())})
            Assert.Empty(service.GetRelatorioDataForApproval(report.ProjectRelatorioId))
        End Sub)
    End Sub

    <Fact>
    Sub ReportInputs()
        Run(Sub(service)
            ' Templates 8 and 10 use checklist 3 and are returned; template 9 uses checklist 9 and
            ' is not.
            Assert.Equal({"T", "U"}, service.GetAllProjectRelatorioTemplates(1).Select(Function(template) template.Description))
            Assert.Equal({3}, service.GetProjectServiceIds({1}.ToList()))
            ' Object 2 has photos a and b; for sub-template 10 only a is returned, because 10 maps
            ' to services 3 and 4 and only photo a is for service 3.
            Assert.Equal({"a", "b", "a"}, service.GetPhotosForRelatorio(1, 2).Concat(service.GetPhotosForRelatorioService(1, 2, 10)).Select(Function(photo) photo.PhotoName))
            ' No service of project 1 has been completed in this test, so the last completion date
            ' is an empty string.
            Assert.Equal({"b", "U", "Gas", "tech", "Plan", "Approved", ""}, {service.GetPhotosForRelatorioServiceAncWise(1, {2}.ToList(), {5}.ToList()).Single().PhotoName, service.GetTemplateMappingItemforRelatorio(8).Single().ReportName,
                service.GetProjectServicesForRelatorio(1, 2).Single().checklistName, service.GetEmployeeInProjectService(1, 0).Single().UserName, service.GetProjectObjectDocumentsForReport(2).Single().DocumentName,
                service.GetReportStatusForTypeofReport("C").Single().Description, service.GetLastServiceCompletionDate(1, 2)})
        End Sub)
    End Sub
End Class
