Imports PI.Data
Imports PI.Entity

Public Class PropertyInspector9Tests
    Implements IDisposable

    ''' <summary>
    ''' Each test method gets a fresh instance of this class under xUnit, so every test builds its
    ''' own harness, and Dispose releases it when the test ends.
    ''' </summary>
    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' Paging calls fill this by reference with the total number of matching rows, not just the
    ''' rows on the returned page. DocumentsPresent and RepeatQuestionGroups assert it after the
    ''' call.
    ''' </summary>
    Private count As Long

    ''' <summary>
    ''' Hands the service, resolved by the harness as IPropertyInspector, to the test delegate
    ''' through DynamicInvoke. A failing Assert inside the lambda therefore surfaces wrapped in a
    ''' TargetInvocationException. The Object result type only lets the Sub fit the Function the
    ''' harness expects.
    ''' </summary>
    Private Sub Run(test As Action(Of IPropertyInspector))
        harness.Call(Of IPropertyInspector, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub SmallMasters()
        Run(Sub(service)
            ' Each entity is one instance saved twice, so the second save submits the same
            ' description for the same client.
            Dim natureza As New Natureza With {.ClientId = 1, .Description = "Urb"}, gas As New GasType With {.ClientId = 1, .Description = "LPG"}, request As New RequestType With {.ClientId = 1, .Description = "Visit"}
            ' Every first save returns the new id 1, and saving the same description again returns
            ' 0 instead of adding a row.
            Assert.Equal({1, 0, 1, 0, 1, 0}, {service.SaveNatureza(natureza), service.SaveNatureza(natureza), service.SaveGasType(gas), service.SaveGasType(gas), service.SaveRequestType(request), service.SaveRequestType(request)})
            ' Searching "urb" finds "Urb", so the filter ignores case. Client 2 owns no gas type,
            ' so that count is 0. Appending "" turns the count into a string so every expected
            ' value is a String.
            Assert.Equal({"Urb", "Urb", "LPG", "Visit", "Visit", "0"}, {service.GetAllNaturezasPaging(1, "urb", 0, 9, Nothing, count).Single().Description, service.GetNaturezabyID(1).Description, service.GetGasTypebyID(1).Description, service.GetRequestTypebyID(1).Description, service.GetAllRequestTypesPaging(1, "", 0, 9, Nothing, count).Single().Description, service.GetAllGasTypesPaging(2, "", 0, 9, Nothing, count).Count & ""})
            ' Each delete returns True while the row exists and False once it is gone.
            Assert.Equal({True, False, True, False, True, False}, {service.DeleteNatureza(1), service.DeleteNatureza(1), service.DeleteGasType(1), service.DeleteGasType(1), service.DeleteRequestType(1), service.DeleteRequestType(1)})
        End Sub)
    End Sub

    <Fact>
    Sub DocumentsPresent()
        Run(Sub(service)
            Dim document As New DocumentPresent With {.ClientId = 1, .Description = "A"}
            ' The repeated "A" gets 0, and the new "B" takes the next id, 2.
            Assert.Equal({1, 0, 2}, {service.SaveDocumentPresent(document), service.SaveDocumentPresent(document), service.SaveDocumentPresent(New DocumentPresent With {.ClientId = 1, .Description = "B"})})
            ' With page size 1 and Description DESC, the page holds only "B", while count still
            ' reports both rows.
            Assert.Equal({"B", "2", "A", "2"}, {service.GetAllDocumentsPaging(1, "", 0, 1, "Description DESC", count).Single().Description, count & "", service.GetDocumentID(1).Description, service.GetAllDocuments().Count & ""})
            Assert.Equal({True, False}, {service.DeleteDocument(1), service.DeleteDocument(1)})
        End Sub)
    End Sub

    <Fact>
    Sub QuestionLinks()
        Run(Sub(service)
            ' Builds a report-template link for configuration 7, varying only the template id.
            Dim report = Function(templateId As Long) New ChecklistConfigReportTemplate With {.ID_PI_ChecklistConfiguration = 7, .ReportTemplateId = templateId}
            service.SaveReportDetails({report(3), report(4)}.ToList())
            service.SaveReportDetails({report(5)}.ToList())
            service.SaveDocumentDetails({New ChecklistConfigDocumentPresent With {.ID_PI_ChecklistConfiguration = 7, .DocumentPresentId = 2}}.ToList())
            ' Configuration 8 has no links, so its list is empty rather than Nothing.
            Assert.Equal({5L, 2, 0}, {service.GetReportsDetailsByID(7).Single().ReportTemplateId, service.GetDocumentDetailsByID(7).Single().DocumentPresentId, service.GetReportsDetailsByID(8).Count})
            ' Each delete returns the number of link rows removed for configuration 7, which is 1
            ' each, and afterwards no document links are left.
            Assert.Equal({1L, 1, 0}, {service.DeleteDocumentsDetailsByID(7), service.DeleteReportsDetailsByID(7), service.GetDocumentDetailsByID(7).Count})
        End Sub)
    End Sub

    <Fact>
    Sub EditTree()
        Run(Sub(service)
            ' Repeats a fixed AddAnswers call in which only the answer id varies, so the test can
            ' compare new, existing and unknown ids.
            Dim answer = Function(answerId As Long) service.AddAnswers(1, 1, 1, "Yes", 2, answerId, 5, 1, False, 0, False, "", "", "", 0, "", "", "", False, False, 0, 1, "", False, 0, False, False, "", False, "", False, "", Nothing, "", 1, Nothing, 0.5D, False, False)
            ' Ids chain through the call order: the level gets 1, the question under it 2, and
            ' answer(0) creates 3. answer(3) reuses id 3 and returns 3, while answer(9) names no
            ' row and returns 0. SaveFormula returns the id it was given, 2. The first jump call
            ' returns 1 and the second 0.
            Assert.Equal({1L, 2, 3, 3, 0, 2, 1, 0}, {service.AddLevel("K", 0, 0, 5, 1, "", 0, False, ""), service.AddQuestion(1, 1, 1, 1, New ChecklistConfiguration With {.ID_PI_Checklist = 5, .ParentId = 1, .BookMark = "Smell"}, True), answer(0), answer(3), answer(9),
                service.SaveFormula(1, 1, 1, 1, New ChecklistConfiguration With {.ID = 2, .Formula = "a+b"}), service.SaveJumpForChecklist(3, 1), service.SaveJumpForChecklist(2, 1)})
            ' The bookmark given with the question is written to BookMarkMaster, and the test
            ' reads it straight from the database.
            Assert.Equal({"1", "Smell"}, {service.GetChecklistConfiguration(3).MinValue & "", DataHelper.Scalar("SELECT Description FROM BookMarkMaster") & ""})
            ' Deleting the tree returns True once and False after that, and no configuration rows
            ' remain for checklist 5.
            Assert.Equal({True, False, True}, {service.DeleteChecklistConfiguaration(1, 5), service.DeleteChecklistConfiguaration(1, 5), service.ChecklistConfigurationRecordExists(5) = 0})
        End Sub)
    End Sub

    <Fact>
    Sub ReadTree()
        ' Seeds checklist 6 on template 5, plus a three-row chain: level id 1, question id 2 under
        ' it, and an inactive answer id 3 under that. It also adds one scale without a client and
        ' one for client 2, two observation columns with the same name, and a cutoff of 70.
        DataHelper.Execute("INSERT INTO Checklist (checklistId, TemplateChecklistId) VALUES (6, 5); INSERT INTO CheckListConfig (ID_PI_Checklist, ParentId, Type, IsActive, Description) VALUES (5, 0, 'Level', 1, ''), (5, 1, 'Question', 1, 'Gas'), (5, 2, 'Answer', 0, '');
            INSERT INTO Scale (Description, ClientId) VALUES ('G', NULL), ('B', 2); INSERT INTO CheckListConfiqObser (ColumnName) VALUES ('R'), ('R'); INSERT INTO PassCutoffConfiguration (Cutoff) VALUES (70)")
        Run(Sub(service)
            ' Joins node ids with commas, so an empty list gives "".
            Dim ids = Function(list As ChecklistConfigurationlist) String.Join(",", list.ChecklistConfigurations.Select(Function(node) node.ID))
            ' Answers under question 2 with the True flag give "", since the only answer row has
            ' IsActive 0. GetAllConfigurationList with False still returns all three rows.
            ' Searching "ga" finds the question "Gas", id 2.
            Assert.Equal({"1", "2", "", "1", "1,2,3", "2", "2"}, {ids(service.GetlevelbyTemplateID(5, True)), ids(service.GetChildbyParentId(1, True)), ids(service.GetQuestionAnswerbyParentId(2, "Answer", True)),
                ids(service.GetNewRecordsInTemplateChecklist(6, 0)), ids(service.GetAllConfigurationList(5, False)), ids(service.GetlevelbySearchText(5, "Question", "ga", 0)), ids(service.GetCheckListDetails(5))})
            ' Scale 1 yields only "G", not the client-2 scale. The two "R" columns come back as
            ' one entry. The record-exists call counts the 3 seeded rows.
            Assert.Equal({"G", "R", "70", "3", "3"}, {service.GetScaleValue(1).Single().Name, service.GetObservationColumns().Single().Name, service.GetPassCutoffConfigurationValue(1), service.ChecklistConfigurationRecordExists(5) & "", service.GetConfiqurationListForExcelExportVersion3(5).Count & ""})
        End Sub)
    End Sub

    <Fact>
    Sub RepeatQuestionGroups()
        Run(Sub(service)
            Dim group As New RepeatQuestionsGroup With {.Description = "R"}
            ' Saving the same group again returns 0, as with the other masters.
            Assert.Equal({1, 0}, {service.SaveRepeatQuestions(group), service.SaveRepeatQuestions(group)})
            ' Searching "r" matches "R", so this filter also ignores case.
            Assert.Equal({"R", "1", "R"}, {service.GetAllRepeatQuestionPaging("r", 0, 9, Nothing, count).Single().Description, count & "", service.GetRepeatedQuestionbyID(1).Description})
            Assert.Equal({True, False}, {service.DeleteRepeatedQuestion(1), service.DeleteRepeatedQuestion(1)})
        End Sub)
    End Sub
End Class
