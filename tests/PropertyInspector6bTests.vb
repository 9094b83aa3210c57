Imports PI.Data

''' <summary>
''' Tests for IPropertyInspector covering formulas, formula configuration, enterprises, documents,
''' external users and team members. xUnit builds a new instance for each test, so each test gets
''' its own harness, and Dispose releases it afterwards.
''' </summary>
Public Class PropertyInspector6bTests
    Implements IDisposable

    ''' <summary>
    ''' Owned by this test instance. Dispose releases it once the test finishes.
    ''' </summary>
    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' These fields are passed to service methods that write to them by reference, and the
    ''' assertions read them afterwards. Arguments are evaluated left to right, so a field read
    ''' later in the same Text(...) call already holds the value the earlier call wrote.
    ''' </summary>
    Private count As Integer, key, preview, password As String, resultValue As Decimal

    ''' Entities 1 (type 2), 2 and object 1 mailed m; inspection 1: question 10 (formula 1), answer 12.
    Private Sub Run(test As Action(Of IPropertyInspector))
        ' Both Entity rows share the email 'm' and only entity 1 owns an establishment, which is
        ' what the duplicate-email lookups in ExternalUsers depend on. Row 10 is the
        ' formula-bearing parent question and row 12 is its numeric child.
        DataHelper.Execute("INSERT INTO Entity (entityTypeId, email) VALUES (2, 'm'), (0, 'm'); INSERT INTO Establishment (entityId, email) VALUES (1, 'm');
            INSERT INTO Schedule (establishmentId, checklistId) VALUES (1, 5); INSERT INTO CheckListConfig (ID, ID_PI_Checklist, ParentId, IsNumeric, ID_PI_FormulaHeader, Description) VALUES (10, 5, 0, 0, 1, ''), (12, 5, 10, 1, 0, 'N')")
        ' The seed SQL runs before the harness call, so the service sees the rows. DynamicInvoke
        ' on an Action returns Nothing, which fits the Func(Of ..., Object) shape that
        ' harness.Call takes.
        harness.Call(Of IPropertyInspector, Object)(Function(proxy) test.DynamicInvoke(proxy))
    End Sub

    ''' <summary>
    ''' Each value is turned into text with ToString and joined by single spaces, so Booleans appear
    ''' as True/False. For example, Text(1, True, "N") gives "1 True N", which lets one expected
    ''' string check many results at once.
    ''' </summary>
    Private Function Text(ParamArray values As Object()) As String
        Return String.Join(" ", values)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub FormulaResultsAndReports()
        ' This formula header has one dynamic term (detail 1) and one static term. The parameter
        ' value below binds to detail 1.
        DataHelper.Execute("INSERT INTO FormulaConfigHeader DEFAULT VALUES; INSERT INTO FormulaConfigDetails (FormulaHeaderId, Expression, IsDynamic) VALUES (1, 'W', 1), (1, '* 4', 0)")
        Run(Sub(proxy)
            Dim values = {New FormulaParameterValues With {.FormulaConfigDetailsId = 1, .Value = 3}}.ToList()
            ' The expected 12 equals the supplied 3 multiplied by the static "* 4" term.
            ' InsertFormulaResults returns 1 for schedule 1 and 0 for schedule 9, which has no
            ' row. GetDynamicAnswer for question 10 resolves to child 12 and writes 12 into
            ' resultValue. GetEntityType gives 2 for entity 1 and 0 for unknown entity 9. The two
            ' deletes run last, so every read before them sees the stored result.
            Assert.Equal("1 0 12 12 12 3 1 N 1 2 0 True True", Text(proxy.InsertFormulaResults(values, 1, 1), proxy.InsertFormulaResults(values, 9, 1),
                proxy.GetDynamicAnswer({New BLFormulaParameters With {.QuestionId = 10, .ScheduleId = 1}}.ToList(), values, True, 1, resultValue, Nothing).ID, resultValue, proxy.GetFormulaResultsHeader(2)(0).ResultValue, proxy.GetFormula(1, 2)(0).Value, proxy.GetOverAllScheduleReport(1, 0, 5, 0)(0).AnswerCount, proxy.CheckListExecutionDetailsReportGeneration_ProcessInspection(1, True)(0).Answer, proxy.CheckListExecutionDetailsReportGeneration_ProcessInspection(1, False)(0).NotSatisfiedCount, proxy.GetEntityType(1), proxy.GetEntityType(9),
                proxy.DeleteFormulaResultDetail(1), proxy.DeleteFormulaResult(1)))
        End Sub)
    End Sub

    <Fact>
    Sub FormulaConfiguration()
        Run(Sub(proxy)
            Dim header As New BLFormulaConfigHeader With {.ClientId = 1, .Id_businessverticals = 1, .Description = "Area"}
            Dim term As New BLFormulaConfigDetails With {.FormulaHeaderId = 1, .Expression = "W"}
            ' A second insert of the same header returns 0 and sets key to the already-exists
            ' text. Inserting the same detail twice is accepted and returns ids 1 then 2. After
            ' each detail insert, preview holds that formula's combined expression text.
            Assert.Equal("1 RecordSavedSuccessfully 0 RecordAlreadyExists 1 2", Text(proxy.InsertFormulaConfigHeader(header, key), key, proxy.InsertFormulaConfigHeader(header, key), key, proxy.InsertFormulaConfigDetails(term, preview), proxy.InsertFormulaConfigDetails(term, preview)))
            ' The test reloads detail 2 from the service so the update targets a stored row. It
            ' also reassigns the header id so UpdateFormulaConfigHeader hits row 1.
            term = proxy.GetFormulaConfigDetails(2)(0)
            header.FormulaHeaderId = 1
            term.Expression = "+ 3"
            ' Preview starts as "W W", the two identical terms. After detail 2 becomes "+ 3" it
            ' reads "W + 3", and after detail 2 is deleted it reads "W". The detail paging call
            ' returns one row while count reports both details. The "re" filter matches the header
            ' description "Area".
            Assert.Equal("W W 2 W + 3 W + 3 1 2 1 1 1 W 1 1 1", Text(preview, proxy.UpdateFormulaConfigDetails(term, preview), preview, proxy.GetExpressions()(0).Expression, proxy.GetFormulaConfigDetailsPagingData(1, 2, 1, count, "").Count, count, proxy.GetFormulaConfigHeaderPagingData(1, 1, 1, 5, count, "re").Count, proxy.GetFormulaConfigHeader(1).Count,
                proxy.DeleteFormulaConfigDetails(2, 1, 1, preview), preview, proxy.GetAllFormulaHeader(1, 1).Count, proxy.UpdateFormulaConfigHeader(header, key), proxy.DeleteFormulaConfigHeader(1)))
        End Sub)
    End Sub

    <Fact>
    Sub Enterprises()
        Run(Sub(proxy)
            Dim enterprise As New BLEnterprise With {.ClientName = "Two"}
            ' User 1 is assigned to client 2 before that enterprise is inserted. The insert below
            ' must receive ClientId 2 for GetEnterpriseByUser(1)(1) to return it.
            proxy.AssignEnterprise(1, 2, 1, True)
            ' The second insert of the same name returns False. The rename to "Deux" then shows up
            ' as the user's second enterprise.
            Assert.Equal("True False True Deux", Text(proxy.InsertEnterprise(enterprise), proxy.InsertEnterprise(enterprise), proxy.UpdateEnterprise(New BLEnterprise With {.ClientId = 2, .ClientName = "Deux"}), proxy.GetEnterpriseByUser(1)(1).ClientName))
            proxy.AssignEnterprise(1, 2, 1, False)
            ' After unassigning, user 1 is linked to exactly one enterprise.
            Assert.Single(proxy.GetEnterpriseByUser(1))
        End Sub)
    End Sub

    <Fact>
    Sub Documents()
        Run(Sub(proxy)
            Dim document As New BLDocumentManagement With {.CheckListConfigID = 10, .DocumentName = "P"}
            ' The returned Guid is reused below to look up and delete the document.
            Dim documentId = proxy.InsertDocumentManagement(document)
            ' The expected side also goes through Text, so the Guid formatting matches. A
            ' duplicate insert returns Guid.Empty. Both lookups return the first id, count is 1,
            ' and the delete returns True.
            Assert.Equal(Text(Guid.Empty, documentId, documentId, 1, True), Text(proxy.InsertDocumentManagement(document), proxy.GetDocumentManagementPagingData(10, 1, 5, count, "P")(0).DocumentId, proxy.GetDocumentByConfigurationId(10)(0).DocumentId, count, proxy.DeleteDocumentManagenment(documentId)))
        End Sub)
    End Sub

    <Fact>
    Sub ExternalUsers()
        Run(Sub(proxy)
            Dim user As New BLExternalUser With {.EmailId = "a"}
            ' The duplicate insert returns 0. For entity 1 with mail "m", the duplicate lookup
            ' finds entity 2, the only other holder of that mail. Establishment duplicates are 0
            ' because only establishment 1 has that mail. The new user "b" gets id 2 and a
            ' 10-character password. Saving the existing user returns 1.
            Assert.Equal("1 0 1 2 2 10 1 0 1 1 True True", Text(proxy.InsertExternalUser(user), proxy.InsertExternalUser(user), proxy.UpdateExternalUser(proxy.GetAllExternalUser()(0)), proxy.GetEmailIdDuplicatedEntities(1, "m")(0).entityId, proxy.SaveOrUpdateExternalUsers(New BLExternalUser With {.EmailId = "b"}, "Web", password), password.Length,
                proxy.SaveOrUpdateExternalUsers(user, "Web", password), proxy.GetEmailIdDuplicatedEstablishments(1, "m").Count, proxy.UpdateEntityExternalUserId(1, 2), proxy.UpdateEstablishmentExternalUserId(1, 2), proxy.UpdateAllEntityExternalUserId("m", Nothing), proxy.UpdateAllEstablishmentExternalUserId("m", 2)))
        End Sub)
    End Sub

    <Fact>
    Sub Teams()
        Run(Sub(proxy)
            Dim member As New BLTeamConfigurationEmployee With {.LeadId = 2, .EmployeeId = 1}
            ' Re-adding the same lead/employee pair returns the already-exists message. Lead 2
            ' then has one member, and the test expects that member's name to be "admin".
            Assert.Equal("RecordSavedSuccessfully RecordAlreadyExists admin 1 RecordDeletedSuccessfully", Text(proxy.InsertTeamMembers(member), proxy.InsertTeamMembers(member), proxy.GetEmployeeForTeamLeadID(2)(0).EmployeeName, proxy.GetAllTeamMembers().Count, proxy.DeleteTeamMembers(2)))
        End Sub)
    End Sub
End Class
