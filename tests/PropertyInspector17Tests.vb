Imports PI.Data
Imports PI.Entity

''' <summary>
''' Each test runs one or two Check calls, each with optional seed SQL and an array of expected
''' results. Later checks in a test see the rows left by earlier ones.
''' </summary>
Public Class PropertyInspector17Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    Private count As Integer, total As Long, key As String, newId As Long
    ''' <summary>
    ''' List holds the list code used by every call in DynamicLists.
    ''' </summary>
    Const List = "Projects"

    ''' <summary>
    ''' The string comparison sql &gt; "" is true for any non-empty text, so an empty string skips
    ''' seeding. Assert.Equal compares the arrays item by item with Equals, so Integer 1 and Long 1L
    ''' differ, and each expected value matches the type its method returns.
    ''' </summary>
    Private Sub Check(sql As String, expected As Object(), test As Func(Of IPropertyInspector, Object()))
        If sql > "" Then DataHelper.Execute(sql)
        Assert.Equal(expected, harness.Call(test))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact> Sub ProjectDocuments()
        ' Document validation returns 1L for document 1 and 0L for id 9, which does not exist. The
        ' saved document then has ValidatedBy 1.
        Check("", {1, 1L, 0L, 1}, Function(service) {service.SaveProjectdocuments(1, 1, 1, New ProjectDocuments), service.UpdateDocumentValidation(1, 1, Today), service.UpdateDocumentValidation(9, 1, Today), service.GetProjectdocuments(1).ValidatedBy})
        ' With a page size of 1 and sorting by DocumentName DESC, only B comes back, ahead of A
        ' and the unnamed document saved earlier.
        Check("INSERT INTO ProjectDocuments (DocumentName) VALUES ('A'), ('B')", {"B"}, Function(service) {service.GetProjectDocumentList(0, 0, 0, 0, "", 0, 1, "DocumentName DESC", total).Single().DocumentName})
    End Sub

    <Fact> Sub InspectionMails()
        ' Searching "r" on the current day matches only R. With two mails seeded, id 3 returns
        ' Nothing. Sorting by Subject ASC with a page of 1 returns R.
        Check("INSERT INTO Schedule (clientId) VALUES (1); INSERT INTO InspectionMails (AgendamentorId, Subject, MailSentDate) VALUES (1, 'R', date()), (1, 'S', date())", {"R", Nothing, "R"}, Function(service) {
        service.GetInspectionMailList(1, 0, 0, 0, Today, Nothing, 0, "r", 0, 9, Nothing, total).Single().Subject, service.GetMailDetailbyID(3), service.GetInspectionMailList(1, 0, 0, 0, Nothing, Nothing, 0, "", 0, 1, "Subject ASC", total).Single().Subject})
    End Sub

    <Fact> Sub DynamicLists()
        ' With a page of one row, a single row comes back while count is 3. Filtering on Q returns
        ' its two rows, and the chart's first row has Total 2. VB's And evaluates both sides, so
        ' SaveFilters always runs, and the filter read back has value Q.
        Check("INSERT INTO Entity (clientId, verticalId, entityName) VALUES (1, 1, 'P'), (1, 1, 'Q'), (1, 1, 'Q')", {1, 3, 2, 2, True, True, True, "Q"}, Function(service) {
        service.GetDynamicListPagingArchiveData(1, 1, 1, 1, List, "", Nothing, "entityName", Nothing, 0, 1, count).Tables(0).Rows.Count, count, service.GetDynamicListAsync(1, 1, List, "", {New BLListFilterColumns With {.ColumnName = "entityName", .Value = "Q"}}.ToList()).Tables(0).Rows.Count,
        service.GetOperationalChartData(1, 1, 1, 1, List, "", Nothing, "", "entityName", 1, 9, count).Tables(0).Rows(0)("Total"), File.Exists(service.GetDynamicListExportToExcel(1, 1, 1, 1, List, "", Nothing, Nothing, Nothing)),
        File.ReadAllText(service.GetGenericReportExportToPDF(1, 1, 1, 1, List, "", Nothing, Nothing, Nothing)).StartsWith("%PDF"), service.GetShowbyData(1, 1, 1, 1, List).Count > 1 And
        service.SaveFilters(1, 1, List, New ListsFilter With {.UserId = 1}, {New ListsFilterDetails With {.Value = "Q"}}.ToList()), service.GetFilterList(1, 1, 1, List).Single().Value})
    End Sub

    <Fact> Sub Enterprise()
        Dim enterprise As New Enterprise With {.ClientCode = "E", .ClientName = "N"}, address As New EnterpriseAddress With {.ClientId = 2, .Address = "Rua"}
        ' The first enterprise save returns 2, and a repeat with the same code returns 0. The
        ' address saves return 1 and then 0.
        Check("", {2, 0, 1, 0}, Function(service) {service.SaveV3Enterprise(enterprise, 1), service.SaveV3Enterprise(enterprise, 1), service.SaveEnterpriseAddress(address, 1), service.SaveEnterpriseAddress(address, 1)})
        Check("", {"P", 2, 0, "Rua", True, Nothing, 2L}, Function(service)
            ' Saving from the admin portal with the existing code E renames client 2 to P and
            ' stores license K for client 2, as the later reads show.
            service.SaveEnterprisefromAdminPortal(New Customers With {.ClientCode = "E", .ClientName = "P"}, "K")
            ' Unknown code X gives client id 0. After address 1 is deleted, reading it returns
            ' Nothing.
            Return {service.GetV3EnterprisebyId(2).ClientName, service.GetClientId("E"), service.GetClientId("X"), service.GetEnterpriseAddressList(2, "r", 0, 9, Nothing, total).Single().Address, service.DeleteEnterpriseAddressbyId(1), service.GetEnterpriseAddressbyId(1), DataHelper.Scalar("SELECT ClientId FROM LicenseInfo WHERE LicenseKey = 'K'")}
        End Function)
    End Sub

    <Fact> Sub Settings()
        ' ActivateVerticals returns True for vertical 1 and False for vertical 9. The scanner type
        ' read back has QRScanner True, matching the first True flag passed to
        ' UpdateScannerDetails.
        Check("INSERT INTO SHLOK_UI VALUES (1, 1, 1, 'Home')", {True, False, 1L, 1L, 1L, 1L, True, "English", "English", "Home", 1}, Function(service) {
        service.ActivateVerticals("PI", 1, {1}, 1, 1), service.ActivateVerticals("PI", 1, {9}, 1, 1), service.GetVerticalId(1), service.UpdateScannerDetails(1, 1, True, False, True, False, "", ""),
        service.SaveSettings({1}, New EnterpriseSetting With {.ClientId = 1}), service.SaveSettingsV2(New EnterpriseSetting With {.ClientId = 1, .DefaultLanguageId = 1}), service.GetScannerTypes(1).Single().QRScanner,
        service.GetLanguages().Single().Name, service.GetCustomerLanguages(1).Single().Name, service.GetEnterpriseHomeScreens(1, 1, 1).Single().Name, service.GetClientDetails(1).DefaultLanguageId})
    End Sub

    <Fact> Sub Translations()
        ' The import file holds one key,value line.
        File.WriteAllText(harness.DataDirectory & "/t", "Open,Open it")
        ' Replacing "it" with "all" turns "Save it" into "Save all". The first import returns True
        ' and sets newId to 1. Repeating it returns False. The import with file x returns False
        ' with key set to InvalidFile.
        Check("", {1L, True, "Save all", 1L, 2L, True, 1L, False, False, "InvalidFile", 2}, Function(service) {service.SaveTranslationsForDeviceTypes(0, 0, 1, 1, "WEB", "Save", "Save it"),
        service.ReplaceTranslations(1, 1, 1, False, "it", "all", 0, 9, Nothing, total), service.GetAllTranslation(1, 1, 1, False, "", "sav", 0, 9, Nothing, total).Single().ResourceValue, service.GetTranslation(2).ClientId,
        service.SaveClientTranslations(1, 1, "Keep", False), service.SaveImportTranslation(1, 1, "d", 1, 1, harness.DataDirectory, "t", "", "t", 1, key, newId), newId,
        service.SaveImportTranslation(1, 1, "d", 1, 1, harness.DataDirectory, "t", "", "t", 1, key, newId), service.SaveImportTranslation(1, 1, "e", 1, 1, harness.DataDirectory, "x", "", "x", 1, key, newId), key, service.GetReplaceTranslations(1, 1, 1, False, "", 0, 9, Nothing, total).Count})
        ' The DESC page of one row shows only b. ReplaceTranslations with that same one-row page
        ' changes only b, since afterwards a "y" search finds just key b.
        Check("INSERT INTO Translation (ClientId, VerticalId, LanguageId, ResourceKey, ResourceValue) VALUES (1, 2, 1, 'a', 'Xa'), (1, 2, 1, 'b', 'Xb')", {"Xb", "Xb", True, "b"}, Function(service) {
        service.GetAllTranslation(1, 2, 1, False, "", "x", 0, 1, "ResourceKey DESC", total).Single().ResourceValue, service.GetReplaceTranslations(1, 2, 1, False, "X", 0, 1, "ResourceKey DESC", total).Single().ResourceValue,
        service.ReplaceTranslations(1, 2, 1, False, "X", "Y", 0, 1, "ResourceKey DESC", total), service.GetAllTranslation(1, 2, 1, False, "", "y", 0, 9, Nothing, total).Single().ResourceKey})
    End Sub
End Class
