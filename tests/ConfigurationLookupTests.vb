Imports PI.Business

Public Class ConfigurationLookupTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' k receives the message key and n the total row count from any call that reports them; each
    ''' test reuses both.
    ''' </summary>
    Private k As String, n As Integer

    Private Function C(Of T)(operation As Func(Of IConfiguration, T)) As T
        Return harness.Call(operation)
    End Function

    ''' <summary>
    ''' Runs raw SQL with the values bound in order to the ? placeholders.
    ''' </summary>
    Private Sub Sql(text As String, ParamArray values As Object())
        PI.Data.DataHelper.Execute(text, values)
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub DocumentNumbers()
        Dim m As New BLDocNoManager With {.DocumentType = "INV", .Year = 2001, .Prefix = "F"}
        Dim id = C(Function(s) s.SaveDocNoManager(m, k))
        ' Saving the same manager again is refused with 0.
        Assert.Equal(0L, C(Function(s) s.SaveDocNoManager(m, k)))
        ' Two dates inside the manager's year draw F1 then F2, each call taking the next number;
        ' the current date lies outside that year and gets an empty string.
        Assert.Equal({"F1", "F2", ""}, {#5/1/2001#, #5/1/2001#, Now}.Select(Function(d) C(Function(s) s.GetDocumentNo("INV", 1, d, d, 3))))
        Assert.Single(C(Function(s) s.GetPagingDocumentNumberManagement(1, 5, n)))
        Assert.True(C(Function(s) s.DeleteDocNoManager(id)))
    End Sub

    <Fact>
    Sub GasTypes()
        Dim g = C(Function(s) s.SaveGasType(New BLGasType With {.Description = "Gas"}, k))
        ' The search text a occurs in Gas, so the one row is the type just saved.
        Assert.Equal(g, C(Function(s) s.GetPagingGasType(1, 5, n, "a", Nothing)).Single().GasTypeId)
        Dim t = C(Function(s) s.SaveTitle(New BLTitle With {.Description = "Dr."}, k))
        ' A TitleId with no row behind it gives 0.
        Assert.Equal(0L, C(Function(s) s.SaveTitle(New BLTitle With {.TitleId = 9}, k)))
        Assert.Equal("Dr.", C(Function(s) s.GetTitle(t)).Description)
        Assert.Equal(1L, C(Function(s) s.DeleteTitle(t)))
    End Sub

    <Fact>
    Sub ParseTexts()
        Dim p = C(Function(s) s.SaveParse(New BLParseText With {.PlaceHolderText = "{E}", .Description = "Pass", .SortNo = 4}, k))
        ' The highest sort number for the placeholder is the 4 just saved.
        Assert.Equal(4L, C(Function(s) s.GetMaxSortNo(0, "{E}")))
        Assert.Equal(p, C(Function(s) s.GetParsePagingData(1, 5, n, "as")).Single().ParseTextId)
        Dim st As New BLParseTextStyle With {.ParseTextId = p, .InspectionTypeId = 2}
        Dim id = C(Function(s) s.SaveParseTextStyle(st, k))
        Assert.Equal(0L, C(Function(s) s.SaveParseTextStyle(st, k)))
        ' The first argument is an id to leave out: with 0 the saved style counts as existing,
        ' with its own id it does not.
        Assert.Equal({True, False}, {C(Function(s) s.IsExisParseStyle(0, p, 2)), C(Function(s) s.IsExisParseStyle(id, p, 2))})
        Assert.Equal(1L, C(Function(s) s.DeleteParseStyleByid(id)))
    End Sub

    <Fact>
    Sub PostalCodes()
        Assert.Equal(0, C(Function(s) s.CheckDuplicationForPostalCodeCode("1000", "Lisboa", 0)))
        Dim p As New BLPostalCode With {.Code = "1000", .Locality = "Lisboa"}
        Dim id = C(Function(s) s.InsertPostalCode(p))
        ' The check goes from 0 to 1 once the code and locality pair is stored, and the repeated
        ' insert gives 0.
        Assert.Equal(1, C(Function(s) s.CheckDuplicationForPostalCodeCode("1000", "Lisboa", 0)))
        Assert.Equal(0L, C(Function(s) s.InsertPostalCode(p)))
        Assert.Equal(id, C(Function(s) s.GetPostalCodeIDbyPostalCode("1000")).PostalCodeId)
        Assert.Equal("RecordDeletedSuccessfully", C(Function(s) s.DeletesPostalCode(id)))
    End Sub

    <Fact>
    Sub EmailTemplates()
        Sql("INSERT INTO EmailTemplate (Description, TechnicianId) VALUES (?, 8), (?, 9)", "a", "b")
        ' Only template a belongs to technician 8.
        Assert.Equal("a", C(Function(s) s.GetPagingEmailTemplate(8, 1, 5, n, "", False)).Single().Description)
        Assert.True(C(Function(s) s.CheckDuplicationEmailTemplate(0, "a", Nothing, Nothing)))
        Dim t = C(Function(s) s.GetEmailTemplateById(1))
        Assert.Equal("RecordDeletedSuccessfully", C(Function(s) s.DeleteEmailTemplateById(1)))
        ' Updating the template after its deletion returns 0.
        Assert.Equal(0L, C(Function(s) s.UpdateEmailTemplateById(t)))
    End Sub

    <Fact>
    Sub ImportLogs()
        Sql("INSERT INTO ScheduleImportLog (FileName, ImportDate) VALUES (?, ?), (?, ?)", "a", #3/2/2025#, "b", #5/2/2025#)
        Sql("INSERT INTO QuarterlyObjectiveImport (ClientId, VerticalId, FileName, ImportDate) VALUES (1, 1, ?, ?)", "q", Now)
        Sql("INSERT INTO QuarterlyObjectiveImportDetails (QuarterlyObjectiveImportId, UserName) VALUES (1, ?), (1, ?)", "a", "b")
        ' The date range covers only the first log's import date.
        Assert.Equal("a", C(Function(s) s.GetImportedDataByPaging(1, 5, n, "", #3/1/2025#, #3/2/2025#)).Single().FileName)
        Assert.Equal("b", C(Function(s) s.GetQuarterlyObjectiveImportDetailsByPaging(1, 2, 1, n, "", Nothing, Nothing)).Single().UserName)
        Assert.True(C(Function(s) s.DoRollBack(1, 1, 1, 1, 1)))
        Assert.Equal("RolledBack", C(Function(s) s.GetQuarterlyObjectiveImportByPaging(1, 1, 1, 1, 5, n, "", Now, Now)).Single().Status)
        ' After the rollback the five-argument overload of the same name returns False.
        Assert.False(C(Function(s) s.GetQuarterlyObjectiveImportDetailsByPaging(1, 1, 1, 1, 1)))
    End Sub

    <Fact>
    Sub Popups()
        Sql("INSERT INTO EntityType (EntityTypeId, EntityType, Description) VALUES (1, ?, NULL)", "C")
        Sql("INSERT INTO Entity (entityTypeId, entityName) VALUES (1, ?), (NULL, ?)", "Acme", "Beta")
        Sql("INSERT INTO Establishment (entityId) VALUES (1), (2)")
        Sql("INSERT INTO Schedule (establishmentId, productId) VALUES (2, 5)")
        ' The second entity, with no entity type, owns the only object scheduled for product 5, so
        ' the invoice popup returns it; the first entity is the only one of type C.
        Assert.Equal("Beta", C(Function(s) s.GetInvoiceEntityPopup(1, 5, n, "", 5, 0)).Single().Name)
        Assert.Equal("Acme", C(Function(s) s.GetPagingEntityPopup("C", 1, 5, n, "")).Single().entityName)
    End Sub
End Class
