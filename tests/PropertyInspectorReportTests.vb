Imports PI.Data

Public Class PropertyInspectorReportTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Written back by the service: n takes paging totals, a and b take statistic counters, and m
    ''' and e take message keys.
    ''' </summary>
    Private n, a, b As Integer, m, e As String
    ''' <summary>
    ''' The first and last day of March 2026, the month that holds three of the seeded inspections.
    ''' </summary>
    Const F = #3/1/2026#, U = #3/31/2026#

    Private Sub Run(test As Action(Of IPropertyInspector))
        harness.Call(Of IPropertyInspector, Object)(Function(s) test.DynamicInvoke(s))
    End Sub

    ''' <summary>
    ''' Seeds four schedules for user 2 ('tech') unless noted. Schedule 1: Main St, Gas, Completed,
    ''' 100. Schedule 2: establishment 2, Elec, open, 50. Schedule 3: Cancelled, 0. All three are in
    ''' March. Schedule 4: user 1, May, product 6, 10.
    ''' </summary>
    Private Sub Inspections()
        DataHelper.Execute("INSERT INTO RequestType (RequestTypeId, Description) VALUES (1, 'Periodic'); INSERT INTO Natureza (NaturezaId, Description) VALUES (1, 'Gas'), (2, 'Elec'); INSERT INTO County (CountyId, Name) VALUES (1, 'Sintra');
            INSERT INTO Users (UserId, UserName, Password, Email) VALUES (2, 'tech', '', 'tech@x'); INSERT INTO CompanyBranchUsers (EmployeeId, ClientAddressId) VALUES (2, 9);
            INSERT INTO Establishment (establishmentId, entityId, countyId, naturezaId, address) VALUES (1, 1, 1, 1, 'Main St'), (2, 1, 1, 2, '');
            INSERT INTO Schedule (scheduleId, establishmentId, inspectorId, scheduleDate, status, productId, price, requestTypeId) VALUES (1, 1, 2, '2026-03-10', 'Completed', 5, 100, 1),
            (2, 2, 2, '2026-03-20', NULL, 5, 50, 1), (3, 1, 2, '2026-03-25', 'Cancelled', 5, 0, 1), (4, 1, 1, '2026-05-02', NULL, 6, 10, 1)")
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub PaymentMethods()
        Run(Sub(s)
            Dim id = CLng(s.InsertPaymentMethod(New BLPaymentMethod With {.PICode = "P1", .Description = "Cash"}, m))
            Dim p = s.GetPagingPaymentMethod(1, 5, n, "as", Nothing).Single()
            p.Description = "Card"
            ' A duplicate PICode returns '0'. The update returns the ID as text, and the list then
            ' shows 'Card'.
            Assert.Equal({"0", "1", id & "", "Card"}, {s.InsertPaymentMethod(New BLPaymentMethod With {.PICode = "P1"}, m), s.CheckDuplicationForPaymentMethod("", "", "", "Cash", 0) & "", s.UpdatePaymentMethod(p, m), s.GetAllPaymentMethod()(0).Description})
            Assert.Equal({"RecordDeletedSuccessfully", "RecordNotFound"}, {s.DeletePaymentMethod(id), s.DeletePaymentMethod(id)})
            Assert.Null(s.GetPaymentMethod(id))
        End Sub)
    End Sub

    <Fact>
    Sub DistrictsAndCounties()
        Run(Sub(s)
            Dim d = CLng(s.InsertDistrict(New BLDistrict With {.CountryId = 1, .Description = "Lisboa"}, m))
            Dim c = CLng(s.InsertCounty(New BLCounty With {.DistrictId = d, .Name = "Sintra"}, m))
            ' 'Lisboa' counts as a duplicate under 1, the district's CountryId, but not under 2.
            ' 'int' matches 'Sintra'.
            Assert.Equal({1, 0, 1, 1}, {s.CheckDuplicationForDistrict("Lisboa", 0, 1), s.CheckDuplicationForDistrict("Lisboa", 0, 2), s.CheckDuplicationForCounty("Sintra", d), s.GetPagingCounty(1, 5, n, "int", "Name").Count})
            ' Deleting the district returns 0 while its county exists and 1 once the county is
            ' gone.
            Assert.Equal({0L, 1L, 1L}, {s.DeleteDistrictData(d), s.DeleteCountyData(c), s.DeleteDistrictData(d)})
        End Sub)
    End Sub

    <Fact>
    Sub StatisticsDGEG()
        Inspections()
        Run(Sub(s)
            Assert.Equal({2, 1, 2}, {s.GetStatisticsDGEG(True, 3, 2026, 3, 2026, a, b, 0, 9, False, e).Rows.Count, a, b})
            ' The export spans all of 2026 and passes 1 where the previous call passed 2,
            ' returning one row.
            Assert.Equal({0, 1}, {s.GetStatisticsDGEGInspector(True, 3, 2026, 3, 2026, 2, a, b, 0, 8, e).Rows.Count, s.GetStatisticsDGEGInspectorExportExcel(True, 1, 2026, 12, 2026, 1, a, b, 0, 0, e).Rows.Count})
            ' A start month after the end month returns no rows and sets e to InvalidPeriod. March
            ' for county 1 counts 2 inspections. e is read last and still holds the key from the
            ' first call.
            Assert.Equal("02InvalidPeriod", s.GetStatisticsDGEGCounty(True, 4, 2026, 3, 2026, {1}.ToList(), a, 0, 0, e).Rows.Count & s.GetStatisticsDGEGCounty(True, 3, 2026, 3, 2026, {1}.ToList(), a, 0, 0, m).Rows(0)!Inspections & e)
            ' The export comes back as a stream, opened read-only as a workbook with one
            ' worksheet.
            Using book = DocumentFormat.OpenXml.Packaging.SpreadsheetDocument.Open(s.GetExportToExcelStatisticsDGEGOthersCounty(True, 3, 2026, 3, 2026, {1}.ToList(), a, 0, 0, e), False)
                Dim lastRow = book.WorkbookPart.WorksheetParts.Single().Worksheet.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Row)().Last()
                ' The last row matches schedule 2: establishment 2 in Sintra, nature Elec, price
                ' 50.
                Assert.Equal("Sintra;Periodic;Elec;1;0;50", String.Join(";", lastRow.Descendants(Of DocumentFormat.OpenXml.Spreadsheet.Text)().Select(Function(t) t.Text)))
            End Using
        End Sub)
    End Sub

    <Fact>
    Sub ManagementPanelsAndReports()
        Inspections()
        Run(Sub(s)
            Dim p = s.GetPanelManagementData(0, 0, True, F, U, 0, 9, n)
            ' March holds schedules 1 to 3: three inspections, one Completed, and an amount of 100
            ' + 50 + 0 = 150.
            Assert.Equal({3, 1, 150, 22, 3, 2, 3, 1, 0}, {p.Inspections, p.Completed, p.Amount, n, s.GetPanelAdvisoryDetail(0, 0, True, F, U, 0, 0, n).Rows.Count, s.GetAnnaualConsultantReport(0, 0, True, F, #12/31/2026#, 0, 0, n).Rows.Count,
                s.GetManagementReport_1(2, 0, True, F, U, 0, 0, n).Rows.Count, s.GetManagementReport_2(0, 1, True, F, U, 5, 0, n).Rows.Count, s.GetManagementReport_3(0, 2, True, F, U, 0, 0, n).Rows.Count})
        End Sub)
    End Sub

    <Fact>
    Sub SchedulingAndReInspection()
        Inspections()
        DataHelper.Execute("INSERT INTO ChecklistManagement (ChecklistManagementId, ProductId, ChecklistId) VALUES (1, 5, 9)")
        Run(Sub(s)
            Dim i = s.GetAgendamentorAppointmentInfo(2, 1, F, U, False, True, True, 0, 0)
            ' The three March appointments belong to user 2. The first carries establishment 1's
            ' address and no checklist name.
            Assert.Equal({"3", "tech", "Main St", Nothing}, {i.Count & "", i(0).TechnicoName, i(0).Address, i(0).ChecklistName})
            Dim id = s.ScheduleReInspection(1, 1, 1, #4/5/2026#, F, F, 80, 23, 1, m)
            ' VAT 23 comes back by the new schedule's ID and for product 5 under first argument 1,
            ' and 0 under 2. The new schedule keeps product 5, and the re-inspection call starting
            ' with 9 returns 0.
            Assert.Equal({23D, 23D, 0D, 5D, 1D, 0D}, {s.GetVatPercent(1, id, 0), s.GetVatPercent(1, 0, 5), s.GetVatPercent(2, 0, 5), s.GetProductIdByScheduleId(id), s.GetProjectKeyInfo(id).ProjectObjectId, s.ScheduleReInspection(9, 1, 1, F, F, F, 0, 0, 1, m)})
            Assert.Equal({True, False}, {s.RefershInspectionProductChecklist(1), s.RefershInspectionProductChecklist(2)})
            ' Afterwards schedule 2 carries checklist 9 and schedule 1 none.
            Assert.Equal({9L, 0L}, {s.GetProjectKeyInfo(2).ChecklistId, s.GetProjectKeyInfo(1).ChecklistId})
        End Sub)
    End Sub

    <Fact>
    Sub InspectionMails()
        Inspections()
        ' Counting files first lets the last assert check for exactly two new mails.
        Dim folder = Directory.CreateDirectory("/tmp/teltatra-test-mail").FullName, sent = Directory.GetFiles(folder).Length
        Run(Sub(s)
            ' c(x) keeps the first x entries: c(2) holds schedules 2 and 2, and c(1) holds only
            ' schedule 1.
            Dim c = Function(x As Long) {New BLCertificateGeneration With {.ScheduleId = x}, New BLCertificateGeneration With {.ScheduleId = 2}}.Take(x).ToList()
            ' e is read right after each call. Schedule 2 yields 1 sent with no key, while the
            ' completed schedule 1 yields 0 and NoPendingInspection.
            Assert.Equal({"1", "", "0", "NoPendingInspection"}, {s.SendNotificationToPendingInspection(1, c(2), True, e), e, s.SendNotificationToPendingInspection(1, c(1), True, e), e})
            ' 'ending' matches the one mail just sent.
            Dim mail = s.GetPagingInspectionMailsByAgendamentorId(1, 5, n, "ending", F, Nothing, 2, Date.Today, "Sent", "", 5, 2).Single()
            Assert.Equal({"tech@x", "0"}, {s.GetInspectionMailsById(mail.InspectionMailsId).MailTo, s.GetPagingInspectionMailsByAgendamentorId(1, 5, n, "", Nothing, Nothing, 0, Nothing, "NotSent", "", 0, 0).Count & ""})
            Assert.Equal({True, False}, {s.ResendInspectionMail(mail), s.ResendInspectionMail(New BLInspectionMails())})
        End Sub)
        ' Two files: the original notification and the resend.
        Assert.Equal(sent + 2, Directory.GetFiles(folder).Length)
    End Sub

    <Fact>
    Sub ClientPortalUsers()
        Inspections()
        DataHelper.Execute("INSERT INTO ExternalUser (EntityId, Name, EmailId) VALUES (1, 'Ann', 'ann@x'), (1, 'Bob', 'b@x')")
        Run(Sub(s)
            Dim ann = s.GetClientPortalUsersPagingData(1, 1, n, "", 1).Single()
            ' n totals both users although the page holds one. Entity 1 reports 4, the number of
            ' seeded schedules on its establishments, and entity 2 reports 0. Deleting Ann returns
            ' 1, then 0.
            Assert.Equal({2, 4, 0, 1, 0}, {n, s.ValidateModifyEntityType(1), s.ValidateModifyEntityType(2), s.DeleteExternalUser(ann.ExternalUserId), s.DeleteExternalUser(ann.ExternalUserId)})
            ' Checked with 0, 'b@x' counts as taken. Checked with 2, Bob's ID, it does not.
            Assert.Equal({True, False, True}, {s.CheckDuplicateEntityPortalUserEmailId(0, "b@x"), s.CheckDuplicateEntityPortalUserEmailId(2, "b@x"), s.GetExternalUsersById(2).Name = "Bob"})
        End Sub)
    End Sub

    <Fact>
    Sub TemplateUsersDocumentNumbersAndInvoicing()
        ' Doc number rows 1 and 2 both cover INV 2026, and the invoice applications are inserted
        ' 'b' before 'a'.
        DataHelper.Execute("INSERT INTO DocNoManager (DocumentType, Year) VALUES ('INV', 2026), ('INV', 2026); INSERT INTO PIServiceTypes (PIServiceTypesId) VALUES (5), (6); INSERT INTO InvoiceApplication (Description) VALUES ('b'), ('a')")
        Run(Sub(s)
            ' Users 1, 2, 1 save as 2 rows because the repeated user is not added again.
            Assert.Equal(2, s.InsertRelatorioTemplateUsers({1, 2, 1}.Select(Function(x) New BLRelatorioTemplateUsers With {.RelatorioTemplateId = 7, .UserId = x}).ToList()))
            Assert.Equal({"2", "RecordDeletedSuccessfully", "a"}, {s.GetRelatorioTemplateUsers(7).Count & "", s.DeleteRelatorioTemplateUsers(7), s.GetAllInvoiceApplication()(0).Description})
            ' Products 5, 5, 6 map to doc number 1 as two rows.
            Assert.True(s.InsertDocNoProductMappingByDocNoId(1, {5, 5, 6}.Select(Function(x) New BLDocNo_ProductMapping With {.ProductId = x}).ToList()))
            ' The mappings belong to doc number 1, so the call passing 2 sees both products and
            ' the call passing 1 sees none.
            Assert.Equal({2, 2, 0}, {s.GetAllDocNoProductMappingByDocNoId(1).Count, s.GetDocumentTypeProducts("INV", 2026, 2).Count, s.GetDocumentTypeProducts("INV", 2026, 1).Count})
            Assert.Equal({True, False, True, False}, {s.CheckDocumentTypeExist("INV", 2026, 1), s.CheckDocumentTypeExist("INV", 2025, 0), s.DeleteDocNoProductMappingByDocNoId(1), s.DeleteDocNoProductMappingByDocNoId(1)})
        End Sub)
    End Sub

    <Fact>
    Sub CompanyBranches()
        Run(Sub(s)
            ' r(x) builds the first x regions of client 1: r(2) has regions 1 and 2, and r(1) only
            ' region 1.
            Dim r = Function(x As Integer) {1, 2}.Take(x).Select(Function(g) New BLCompanyAddressRegions With {.ClientId = 1, .RegionId = g}).ToList()
            ' Region 1 for address 8 is refused, while inserting the same branch user twice
            ' returns True both times.
            Assert.Equal({True, False, True, True}, {s.InsertCompanyAddressRegionsByclientAddressId(9, r(2)), s.InsertCompanyAddressRegionsByclientAddressId(8, r(1)), s.InsertCompanyBranchUsers(2, 9, 1), s.InsertCompanyBranchUsers(2, 9, 1)})
            Dim id = s.getCompanyBranchUsersId(2, 9)
            ' Address 9 holds both regions, and client 1 lists 2 regions for address 8.
            Assert.Equal({2, 2, 1}, {s.GetAllCompanyAddressRegionsByClientAddressId(9).Count, s.GetAllCompanyRegionsByClientID(1, 8).Count, id})
            Assert.Equal({True, True, False}, {s.DeleteCompanyAddressRegionsByclientAddressId(9), s.DeleteCompanyBranchUsers(id), s.DeleteCompanyBranchUsers(id)})
            ' Once the branch user is deleted, the ID lookup returns 0.
            Assert.Equal(0, s.getCompanyBranchUsersId(2, 9))
        End Sub)
    End Sub
End Class
