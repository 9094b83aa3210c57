' Tests licences, equipment, the agenda and dashboard, inspection creation, question responses,
' formula answers, recommendations, completion and publishing, invoicing and translations through
' IProInspectorJson. The constructor seeds checklist 7 with a default-answer question Width and a
' question Area computed from Width by formula header 1. It also seeds schedule 1 with VAT 20 and
' execution 5. Later tests build on this shared seed: publishing and invoicing use the VAT to turn
' prices into totals, and formula evaluation reads the saved default answer.
Imports PI.Data

Public Class ProInspectorJson3Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()

    ''' Technician 1's inspection 1 of object 1: question 1 (default answer), question 2 = 2 x question 1; execution 5.
    Public Sub New()
        harness.Login()
        ' The formula rows run in SortOrder: row 1 is dynamic and takes question 1's answer, and
        ' row 2 appends "* 2". The VAT of 20 turns a price of 100 into 120 and 50 into 60 in later
        ' tests.
        DataHelper.Execute("INSERT INTO Entity (clientId, entityName, NIF) VALUES (1, 'Acme', '500'); INSERT INTO Establishment (clientId, entityId, establishmentName, email) VALUES (1, 1, 'Plant', 'plant@x.pt');
            INSERT INTO CheckListConfig (ID, ID_PI_Checklist, Description, IsDefault, ID_PI_FormulaHeader) VALUES (1, 7, 'Width', 1, 0), (2, 7, 'Area', 0, 1); INSERT INTO FormulaConfigDetails (FormulaHeaderId, SortOrder, Expression, IsDynamic, ChecklistConfigId) VALUES (1, 1, '', 1, 1), (1, 2, '* 2', 0, NULL);
            INSERT INTO Schedule (clientId, establishmentId, checklistId, inspectorId, scheduleCode, scheduleDate, status, vatPercent) VALUES (1, 1, 7, 1, 'S1', '2026-03-02', 'Scheduled', 20); INSERT INTO ChecklistExecution (ID, ID_CH_tblAgendamentor) VALUES (5, 1)")
    End Sub

    Private Function Run(Of T)(operation As Func(Of IProInspectorJson, T)) As T
        Return harness.Call(operation)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Public Sub LicenceAndEquipment()
        DataHelper.Execute("INSERT INTO LicenseInfo (ClientId, UserId, LicenseKey) VALUES (1, 1, 'K'); INSERT INTO Equipment VALUES (3, 1, 'GAS', 'Gas meter'); INSERT INTO UserEquipments (UserId, EquipmentId, SerialNumber) VALUES (1, 3, 'SN9')")
        Assert.Equal("K", Run(Function(c) c.GetUserLicenseInfo(1)).LicenseKey)
        ' User 2 has no licence row, so the call returns Nothing.
        Assert.Null(Run(Function(c) c.GetUserLicenseInfo(2)))
        Assert.Equal("Gas meter", Run(Function(c) c.GetUserEquipmentsInfo(1)).Single().Description)
        Dim count = 0L
        ' The lower-case "gas" filter finds the equipment coded GAS, and the returned JSON
        ' contains its serial number.
        Assert.True(Run(Function(c) c.GetUserEquipmentsList(1, 1, 1, 0, "gas", 10, 1, count)).Contains("SN9"))
    End Sub

    <Fact>
    Public Sub AgendaAndDashboard()
        Dim count = 0
        Assert.Equal("Plant", Run(Function(c) c.GetInspectionPendingList(1, 1, 10, #3/1/2026#, #3/31/2026#, "plan", "", count)).Single().EstablishmentName)
        ' The April window excludes the only schedule, so the pending list is empty.
        Assert.Empty(Run(Function(c) c.GetInspectionPendingList(1, 1, 10, #4/1/2026#, #4/30/2026#, "", "", count)))
        ' The statistics are read by key, and "Pending" holds the count as text.
        Assert.Equal("1", Run(Function(c) c.InspectionStatistics(1, #3/1/2026#, #3/31/2026#))("Pending"))
    End Sub

    <Fact>
    Public Sub CreateAndReadInspection()
        DataHelper.Execute("INSERT INTO PostalCode (Code) VALUES ('1000')")
        ' The result is keyed by name, and the next lines read the new schedule id and project
        ' object id from it.
        Dim saved = Run(Function(c) c.SaveInspectionDetails(New BLInspectionData With {.dbClientID = 1, .dbEntityName = "Beta", .dbObjectName = "Shop", .dbPostalCode = "1000", .dbChecklistID = 7, .dbTechnicalAssignedID = 1, .dbScheduleDate = #3/5/2026#}))
        Dim scheduleId = CLng(saved("dbScheduleID")), message = ""
        Assert.Equal("Beta", Run(Function(c) c.GetCustomerInfo(CLng(saved("dbProjectObjectId")))).entityName)
        Dim info = Run(Function(c) c.GetInspectionInfo(scheduleId))
        ' No schedule code is given, so the saved code equals the new schedule id as text.
        Assert.Equal({"Shop", "Scheduled", CStr(scheduleId)}, {info.establishmentName, info.status, info.scheduleCode})
        ' Only postal code 1000 exists, so "9" is rejected with the InvalidPostalCode key.
        Assert.Equal("InvalidPostalCode", Run(Function(c) c.SaveInspectionDetails(New BLInspectionData With {.dbPostalCode = "9"}))("messageKey"))
        ' A re-inspection returns a new schedule id above the original. Unknown schedule 99
        ' returns 0.
        Assert.True(Run(Function(c) c.ScheduleReInspection(scheduleId, 1, 1, #4/1/2026#, #4/1/2026#, 50, 23, message)) > scheduleId)
        Assert.Equal(0L, Run(Function(c) c.ScheduleReInspection(99, 1, 1, #4/1/2026#, #4/1/2026#, 50, 23, message)))
    End Sub

    <Fact>
    Public Sub QuestionResponse()
        DataHelper.Execute("INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration, Scale, Observations) VALUES (5, 1, 4, 'ok')")
        Dim response = Run(Function(c) c.GetQuestionResponse(1, 1))
        Assert.Equal({"Width", "ok"}, {response.Question, response.Observations})
        ' Question 2 has no execution detail yet, so its Scale is Nothing.
        Assert.Null(Run(Function(c) c.GetQuestionResponse(1, 2)).Scale)
    End Sub

    <Fact>
    Public Sub FormulasAndDefaultAnswers()
        Dim errorCode = "", result = 0D, executionId As Long? = Nothing, area = {New BLFormulaParameters With {.ScheduleId = 1, .QuestionId = 2}}.ToList()
        ' Before any save, Width is the only default question left unanswered.
        Assert.Equal("Width", Run(Function(c) c.ValidateDefaultAnswers(1, errorCode)).Single().Name)
        Assert.True(Run(Function(c) c.SaveDefaultAnswers({New DefaultAnswers With {.ScheduleId = 1, .UserId = 1, .QuestionId = 1, .Scale = 3}}.ToList())))
        Assert.Empty(Run(Function(c) c.ValidateDefaultAnswers(1, errorCode)))
        ' Unknown schedule 9 sets errorCode to 4.
        Run(Function(c) c.ValidateDefaultAnswers(9, errorCode))
        Assert.Equal("4", errorCode)
        Assert.Equal("Area", Run(Function(c) c.GetDynamicAnswer(area, New List(Of FormulaParameterValues), True, 1, result, executionId)).Description)
        ' Width's default answer is 3, so the formula gives 3 * 2 = 6. The value is also stored as
        ' question 2's Observations, which reads back as 6.
        Assert.Equal({6D, 6D}, {result, CDec(Run(Function(c) c.GetQuestionResponse(1, 2)).Observations)})
    End Sub

    <Fact>
    Public Sub Recommendation()
        DataHelper.Execute("INSERT INTO CorrectiveActions (CorrectiveActionsId, Description) VALUES (8, 'Fix')")
        Assert.True(Run(Function(c) c.AddRecommendationForInspection(1, 5, 8)) > 0)
        ' A second identical recommendation fails with a FaultException whose message contains
        ' "Duplicated Record".
        Assert.True(Assert.ThrowsAny(Of FaultException)(Sub() Run(Function(c) c.AddRecommendationForInspection(1, 5, 8))).Message.Contains("Duplicated Record"))
    End Sub

    <Fact>
    Public Sub CompleteAndPublish()
        DataHelper.Execute("INSERT INTO EmailType VALUES (1, 'RPEM1'); INSERT INTO EmailTemplate (EmailTypeId, Subject, Body) VALUES (1, 'Report #Title#', '#PdfUrl#'); INSERT INTO Contacts (dbParentId, dbType, dbEmail) VALUES (1, 'D', 'dist@x.pt')")
        Dim mailTo = "", mailCC = "", documentId = "", errorCode = "", valid = False, present = False, distributor = "", mailedDate = "", messageKey = ""
        ' The directory is created if absent, and the existing mail count is taken so the check
        ' after publishing counts only new files.
        Dim mails = Directory.CreateDirectory("/tmp/teltatra-test-mail").GetFiles().Length
        Run(Function(c) c.GetCompleteInspectionParameterWithDistributor(1, 1, "RPEM1", mailTo, mailCC, documentId, errorCode, valid, present, distributor, mailedDate))
        ' Before publishing, the recipient is the establishment email and the distributor comes
        ' from the type D contact of parent 1. mailedDate is empty and errorCode is "0".
        Assert.Equal({"plant@x.pt", "dist@x.pt", "", "0"}, {mailTo, distributor, mailedDate, errorCode})
        ' A price of 100 with VAT 20 gives the 120 checked below. Publishing is expected to write
        ' exactly two mail files.
        Dim published = Run(Function(c) c.PublishInspectionWithDistributor(1, 1, 0, 1, 0, "T1", "Visit", 100, 0, "", "device", 1, 1, 1, 1, "RPEM1", mailTo, "", messageKey, errorCode, 1, distributor))
        Assert.Equal({"FT/1", "RecordSavedSuccessfully", "Completed"}, {published.InvoiceNumber, messageKey, Run(Function(c) c.GetInspectionInfo(1)).status})
        Assert.Equal(120D, published.PriceWithVat)
        Assert.Equal(mails + 2, Directory.GetFiles("/tmp/teltatra-test-mail").Length)
        Run(Function(c) c.GetCompleteInspectionParameterWithDistributor(1, 1, "RPEM1", mailTo, mailCC, documentId, errorCode, valid, present, distributor, mailedDate))
        ' After publishing, the same call returns the invoice number as documentId and fills
        ' mailedDate.
        Assert.Equal("FT/1", documentId)
        Assert.NotEmpty(mailedDate)
        ' Publishing again returns Nothing with the InspectionAlreadyPublished key.
        Assert.Null(Run(Function(c) c.PublishInspectionResult(1, 1, 0, 0, 0, "", "", "", 0, "", 0, "", "", messageKey, errorCode)))
        Assert.Equal("InspectionAlreadyPublished", messageKey)
    End Sub

    <Fact>
    Public Sub InvoiceAndAddress()
        Dim errorCode = "", messageKey = ""
        Assert.Equal("Plant", Run(Function(c) c.GetInvoiceAddress(1, 1, errorCode)).establishmentName)
        ' The saved address id is later compared with the invoice's address establishmentId.
        Dim addressId = Run(Function(c) c.SaveInvoiceAddress(1, 1, New BLInvoiceAddress With {.establishmentName = "Office"}, errorCode))
        Assert.Equal("Office", Run(Function(c) c.GetInvoiceAddress(1, 1, errorCode)).establishmentName)
        ' No invoice exists yet, so refresh returns False. After GenerateInvoice it returns True.
        Assert.False(Run(Function(c) c.RefreshInvoice(1, 1)))
        ' A price of 50 plus 20% VAT gives 60.
        Assert.Equal(60D, Run(Function(c) c.GenerateInvoice(1, 1, 0, 1, 0, "T1", "Visit", 50, 0, "", "device", 1, 0, messageKey, errorCode)).PriceWithVat)
        Assert.Equal(addressId, Run(Function(c) c.GetDocumentInvoiceAddress(1)).establishmentId)
        Assert.True(Run(Function(c) c.RefreshInvoice(1, 1)))
        ' Argument 99 makes the invoice fail with the RecordNotFound key.
        Assert.Null(Run(Function(c) c.GenerateInvoice(1, 1, 99, 1, 0, "T1", "Visit", 50, 0, "", "device", 0, 0, messageKey, errorCode)))
        Assert.Equal("RecordNotFound", messageKey)
    End Sub

    <Fact>
    Public Sub TranslationsAndLookups()
        DataHelper.Execute("INSERT INTO Translation (ClientId, VerticalId, LanguageId, IsMobile, DeviceType, ResourceKey, ResourceValue) VALUES (0, 1, 1, 1, 'IOS', 'Save', 'Save'), (1, 1, 1, 1, 'IOS', 'Save', 'Store');
            INSERT INTO PaymentMethod (PICode, Description) VALUES ('MB', 'Multibanco')")
        Dim count = 0, total = 0L
        ' Client 0 holds the base "Save" value, and client 1 overrides it with "Store", which is
        ' returned when querying by device type.
        Assert.Equal("Save", Run(Function(c) c.GetTranslations(1, 1, 0, 10, count)).Single().ResourceValue)
        Assert.Equal("Store", Run(Function(c) c.GetTranslationsByType(1, 1, 1, "IOS", 0, 10, count)).Single().ResourceValue)
        Assert.Equal("English", Run(Function(c) c.GetLanguages()).Single().languageName)
        Assert.Equal("Default vertical", Run(Function(c) c.GetVerticals()).Single().verticalName)
        Assert.Equal("Plant", Run(Function(c) c.GetLookUpDataItems(2, 1)).Single().Description)
        ' "cash" matches no payment method, while "multi" finds Multibanco regardless of case.
        Assert.Empty(Run(Function(c) c.GetLookUpDataItemsPaging(1, 3, 0, "cash", 10, 1, total)))
        Assert.Equal("MB", Run(Function(c) c.GetLookUpWindowInfo(3, 1, 10, count, "", "multi", 0, False, 0)).Single().Code)
    End Sub
End Class
