Imports PI.Data
Imports PI.Entity

''' <summary>
''' Each test seeds the same fixture rows through Run, then compares the service results, joined by
''' spaces, with one expected string. xUnit creates a new instance for each test, so each test gets
''' its own harness, and Dispose releases it afterwards.
''' </summary>
Public Class PropertyInspector15Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' These fields receive the row totals that paging calls write back. The second expected value
    ''' in ExecutionDetailsExport is 2, which is count read right after the first call.
    ''' </summary>
    Private count As Integer, total As Long

    ''' <summary>
    ''' The seed runs before harness.Call, so the service can already see the rows. String.Join
    ''' turns each element into text, so Booleans compare as True or False and Nothing compares as
    ''' an empty string.
    ''' </summary>
    Private Sub Run(expected As String, test As Func(Of IPropertyInspector, Object()))
        ' The seed adds one establishment with code A1 and object type 4, one completed job, and
        ' the Word report format. It adds mail types INS (id 1, parent 0) and DONE (id 2, parent
        ' 1), one email template, and a schedule for checklist 5. It also adds an execution of
        ' that schedule and two detail rows pointing at the Gas and Smoke questions.
        DataHelper.Execute("INSERT INTO Establishment (clientId, establishmentCode, establishmentName, objectTypeId) VALUES (1, 'A1', 'Shop', 4); INSERT INTO Jobs_Completed DEFAULT VALUES; INSERT INTO ReportFormat (Description) VALUES ('Word');
            INSERT INTO MailType (ParentId, Code, Description) VALUES (0, 'INS', 'Mail'), (1, 'DONE', ''); INSERT INTO PI_EmailTemplates (ClientID, IsStatic) VALUES (1, 1);
            INSERT INTO Schedule (establishmentId, checklistId, scheduleDate) VALUES (1, 5, '2026-01-10'); INSERT INTO ChecklistExecution (ID_CH_tblAgendamentor, EndDate) VALUES (1, '2026-01-12'); INSERT INTO CheckListConfig (Description) VALUES ('Gas'), ('Smoke'); INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration) VALUES (1, 1), (1, 2)")
        Assert.Equal(expected, String.Join(" ", harness.Call(test)))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub ExecutionDetailsExport()
        ' The first call filters on A1 and checklist 5 and returns one row, while count reports
        ' both detail rows, so the page is smaller than the total. With search text "smok" the
        ' date-filtered call returns only the Smoke row. The same date with no search text and the
        ' flag True returns no rows.
        Run("1 2 1 0", Function(service) {service.GetExecutionDetailsPaging("A1", 5, 2, 1, count, "", True, "", "").Rows.Count, count,
                service.GetExecutionDetailsPaging("", 0, 1, 0, count, "smok", False, "2026-01-11", "").Rows.Count, service.GetExecutionDetailsPaging("", 0, 1, 0, count, "", True, "2026-01-11", "").Rows.Count})
    End Sub

    <Fact>
    Sub JobErrorLogs()
        Run("1 True False True", Function(service)
            ' The download flag is set before IsDownloaded is read, which is why the first
            ' expected value is 1.
            service.UpdateDownloadStatus(1)
            ' An error log whose JobCompletedId is set to the seeded job returns True. A log with
            ' no JobCompletedId returns False.
            Return {DataHelper.Scalar("SELECT IsDownloaded FROM Jobs_Completed"), service.InsertCompletedListErrorlog(New BLJobs_CompletedLog With {.JobCompletedId = 1}),
                service.InsertCompletedListErrorlog(New BLJobs_CompletedLog), service.InsertInspectionCommunicationErrorlog(New BLInspectionCommunicationLog With {.JobCompletedId = 1})}
        End Function)
    End Sub

    <Fact>
    Sub BrandsAndModels()
        ' Saving "Fiat" under code B1, which "Volvo" already holds, returns 0. Passing 1 instead
        ' of 0 in the fifth argument returns 1, and GetBrandOrModel(1, 1) then reads Saab, so that
        ' call edits row 1. The search "aa" then finds that one row.
        Run("1 0 1 1 Saab 1 1", Function(service) {service.SaveModelOrBrand(1, "B1", "Volvo", 1, 0, ""), service.SaveModelOrBrand(1, "B1", "Fiat", 1, 0, ""),
                service.CheckDuplicationForBrandOrModel(1, 0, "Volvo"), service.SaveModelOrBrand(1, "B1", "Saab", 1, 1, ""),
                service.GetBrandOrModel(1, 1).Description, service.GetPagingAttributeType(1, 0, 5, count, "aa", Nothing).Count, service.DeleteBrandOrModel(1, 1)})
    End Sub

    <Fact>
    Sub RiskScales()
        ' The same instance is saved twice, and the second save returns 0. The search "hig" still
        ' matches "High", so the filter ignores case.
        Dim high As New RiskScale With {.ClientID = 1, .Description = "High"}
        Run("1 0 1 High True", Function(service) {service.SaveRiskScale(high), service.SaveRiskScale(high), service.GetAllRiskScalePaging(1, "hig", 0, 5, Nothing, total).Count,
                service.GetRiskScalebyID(1).Description, service.DeleteRiskScale(1)})
    End Sub

    <Fact>
    Sub ListSettingsAndColumns()
        ' Saving the same setting twice returns 1 and then 0. GetColumnsByList reads the saved
        ' "Name" description back for the Objects list, and the built-in column list still
        ' contains a Projects code.
        Dim name As New ListSettings With {.ClientID = 1, .ListCode = "Objects", .ColumnName = "establishmentName", .Description = "Name"}
        Run("1 0 1 Name Name True True", Function(service) {service.SaveListSettings(name), service.SaveListSettings(name),
                service.GetAllListSettingsPaging(1, "", "Objects", 0, 5, Nothing, total).Count, service.GetColumnsByList(ListSettings.ListType.Objects, 1, 1, 1, 1, 0, 0, "", "", "", 5, 1, total)(0).Description,
                service.GetListSettingsById(1).Description, service.GetListSettingsColumns().Any(Function(column) column.ListCode = "Projects"), service.DeleteListSettingsById(1)})
    End Sub

    <Fact>
    Sub AchievementsAndAccess()
        ' Two identical saves return 1 and then 2, and paging then counts two logs, with log 1
        ' reading Active False. Saving for establishment 2, which is not seeded, returns 0.
        ' ChangeUserEstablishmentStatus returns 1 for establishment 1 and 0 for establishment 9.
        Dim log As New ObjectClusterLog With {.EstablishmentID = 1, .ClusterID = 7, .Description = "Q"}
        Run("1 2 0 2 2 False Shop 4 True 1 0", Function(service) {service.SaveAchievedPoints(1, 1, 1, log), service.SaveAchievedPoints(1, 1, 1, log), service.SaveAchievedPoints(2, 1, 1, log),
                service.GetAllObjectClusterLogPaging(1, "", False, 0, 5, Nothing, total).Count, service.CheckClusterRendasDependency(7), service.GetObjectClusterLogById(1, 1, 1, 1).Active, service.GetEstablishmentName(1), service.GetObjectType(1),
                service.ChangeAllUserStatus(1, 1, True, 0, ""), service.ChangeUserEstablishmentStatus(1, 1, 1, False), service.ChangeUserEstablishmentStatus(1, 1, 9, True)})
    End Sub

    <Fact>
    Sub ReportConfigurationAndDefaults()
        ' A repeated save returns 0. The two SaveProjectDefaultValuesConfig calls both return 1,
        ' and the later read gives ES, the value from the second call.
        Dim gas As New ReportConfiguration With {.ClientID = 1, .Description = "Gas", .ReportFormatId = 1}
        Run("1 0 1 1 Word True 1 1 ES", Function(service) {service.SaveReportConfiguration(gas), service.SaveReportConfiguration(gas), service.GetAllClientReportConfig(1, "ga", 0, 5, Nothing, total).Count, service.GetClientReportConfigByID(1).ReportFormatId,
                service.GetReportFormat().Single().Description, service.DeleteReportConfiguration(1),
                service.SaveProjectDefaultValuesConfig(New ProjectDefaultValues), service.SaveProjectDefaultValuesConfig(New ProjectDefaultValues With {.Country = "ES"}), service.GetProjectDefaultValues().Country})
    End Sub

    <Fact>
    Sub EmailTemplates()
        Run("True False True 1 DONE INS DONE True False", Function(service)
            ' Every call saves with the same client, mail type 2 and attachment flag True, so a
            ' second save with the same description returns False.
            Dim save = Function(description As String) service.SaveEmailTemplateDetails(0, "", 1, 2, description, 0, 0, 5, "", "", "", True)
            ' GetMailType(1) returns only DONE, the seeded type whose ParentId is 1. Deleting
            ' template 2 returns True, and deleting id 1 returns False.
            Return {save("A"), save("A"), service.GetPIEmailTemplateDetails(1, 2).IsFileAttachment, service.GetAllEmailTemplatePaging(1, False, "", 0, 5, Nothing, total).Count, service.GetMailType(1).Single().Code,
                service.GetMailTypeCodeByDescription("Mail"), service.GetMailTypeCodeByMailTypeId(2), service.DeleteDynamicEmailTemplate(2), service.DeleteDynamicEmailTemplate(1)}
        End Function)
    End Sub
End Class
