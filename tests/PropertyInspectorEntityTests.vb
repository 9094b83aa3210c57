''' <summary>
''' Tests entity-level data through IPropertyInspector: report templates, entities with their NIF
''' checks, entity product settings and establishments. Run first executes the given SQL seed, if
''' any, and then hands the harness-resolved service to the test. Each test chains its calls in
''' array literals, so later calls see earlier inserts, updates and deletes. count receives paging
''' totals by reference. messageKey and fieldKey carry the message key and the name of the clashing
''' field from entity writes.
''' </summary>
Public Class PropertyInspectorEntityTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    Private count As Integer, messageKey As String, fieldKey As String

    Sub Run(sql As String, test As Action(Of IPropertyInspector))
        ' The string comparison is True only for a non-empty script, so passing "" skips seeding.
        ' Seeding runs before the service is resolved.
        If sql > "" Then PI.Data.DataHelper.Execute(sql)
        ' The harness type arguments are inferred from the typed lambda parameter.
        harness.Call(Function(service As IPropertyInspector) test.DynamicInvoke(service))
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub ReportTemplates()
        Run("INSERT INTO Schedule (productId, checklistId) VALUES (3, 5); INSERT INTO RelatorioTemplateUsers (RelatorioTemplateId) VALUES (1); INSERT INTO RelatorioTemplate (RelatorioTemplateId, Description, ProductId, ChecklistId, IsCustom) VALUES (1, 'Own', 3, 5, 1), (2, 'Base', 3, 0, 0)", Sub(service)
        With service
            ' Only template 1 is custom and tied to product 3 and checklist 5, so checklist 6
            ' finds none. The user row that refers to template 1 makes its dependency check True.
            Assert.Equal({1, "Own", 0, 2, "Base", 2, True}, {.GetAllRelatorioTemplatesIfCustom().Count, .GetRelatorioTemplatesIfCustom(3, 5)(0).Description,
            .GetRelatorioTemplatesIfCustom(3, 6).Count, .GetRelatorioTemplateByPIServiceTypeId(3).Count, .GetReportTemplates(3, 5)(0).Name,
            .GetReportTemplatesByScheduleID(1).Count, .CheckReportTemplateDependencyRecords(1)})
        End With
        End Sub)
    End Sub

    <Fact>
    Sub Entities()
        Run("INSERT INTO EntityType (EntityType) VALUES ('C'); INSERT INTO Designation (DesignationId, Description) VALUES (1, 'Boss'); INSERT INTO Schedule (establishmentId) VALUES (1)", Sub(service)
        With service
            Dim acme As New BLEntity With {.clientId = 1, .entityTypeId = 1, .entityName = "Acme", .NIF = "500", .email = "a@b"}
            ' Inserting "Acme" also lists it as an establishment of entity 1. The repeat returns 0
            ' and reports RecordAlreadyExists on the field "NIF". "Beta" gets id 2. Updating the
            ' missing entity 9 returns 0 with RecordNotFound.
            Assert.Equal({1L, "Acme", 1, 0L, "RecordAlreadyExists", "NIF", 1L, 2L, 0L, "RecordNotFound"}, {.InsertPIEntity(acme, messageKey, fieldKey),
            .GetEstablishmentForEntity(1, 1, 5, count, "")(0).establishmentName, count, .InsertPIEntity(acme, messageKey, fieldKey), messageKey, fieldKey,
            .CheckDuplicationPIEntityForNIF("500", 0, 1), .InsertPIEntity(New BLEntity With {.entityTypeId = 1, .entityName = "Beta"}, messageKey, fieldKey),
            .UpdatePIEntity(New BLEntity With {.entityId = 9}, messageKey, fieldKey), messageKey})
            ' Descending by name puts "Beta" first. Entity 1 has no project, so that check gives
            ' 0. After SaveEntity with client 2, GetEntitybyId returns Nothing. The delete writes
            ' "Record Count : 2" to Logging.
            Assert.Equal({"Beta", 2, "Acme", 2, 2, "a@b", 1, 1L, 0L, True, 1L, "Record Count : 2"}, {.GetEntityPagingData(1, 1, count, "", "entityName DESC")(0).entityName, count,
            .GetAllPIEntitiesNIFSelection("C"c, "5", 1, 0, 5, count)(0).entityName, .GetAllPIEntities().Count, .GetAllPIEntitiesByEntityType(1).Count, .GetEntityEmailbyId(1),
            .GetAllDesignations().Count, .CheckEntityInProject(1, 0), .SaveEntity(New PI.Entity.Entity With {.entityId = 1}, 2), .GetEntitybyId(1, 2) Is Nothing,
            .DeletePIEntity(1), PI.Data.DataHelper.Scalar("SELECT description FROM Logging")})
        End With
        End Sub)
    End Sub

    <Fact>
    Sub EntityProductSettings()
        Run("", Sub(service)
        With service
            Dim setting As New PI.Entity.EntityProduct With {.EntityID = 1, .ProductID = 2}
            ' A repeated setting returns 0, and a second product gets id 2, which the descending
            ' page shows first.
            Assert.Equal({1L, 0L, 2L, 4, 2, True}, {.SaveEntityProductSetting(setting), .SaveEntityProductSetting(setting),
            .SaveEntityProductSetting(New PI.Entity.EntityProduct With {.EntityID = 1, .ProductID = 4}), .GetEntityProductSettingsPaging(0, 1, 0, 1, "ProductID DESC", count)(0).ProductID,
            count, .DeleteEntityProductSetting(1)})
        End With
        End Sub)
    End Sub

    <Fact>
    Sub Establishments()
        Run("INSERT INTO Entity (clientId, entityName) VALUES (1, 'Acme')", Sub(service)
        With service
            Dim shop As New BLEstablishment With {.entityId = 1, .establishmentName = "Shop", .establishmentCode = "A1", .postalCode = "1000", .email = "s@x", .validityDate = #5/1/2026#}
            ' Keeping the returned id makes the update target the inserted row.
            shop.establishmentId = .InsertEstablishment(shop)
            ' "100" matches the postal code "1000". The validity date falls inside the searched
            ' year. Entity name filter "cm" matches "Acme".
            Assert.Equal({1L, "Shop", 1, 1, 1, False, "s@x", 1, 1, 1, 1L}, {.UpdateEstablishment(shop),
            .GetEstablishment(1)(0).establishmentName, .FilteredEstablishment(0, False, False, True, 1, "100").Count, .CheckDuplicationForEstalishmentEntity("Shop", 1, 0),
            .GetEstablishmentPagingData(1, 5, count, "", 1, "", "", "", True, "2026-01-01", "2026-12-31").Count,
            .CheckUniqueValidationForAssetNumber(0, "A1"), .GetEstablishmentEmailbyId(1), .GetAllEstablishment().Count, .GetAllEstablishmentForProjects(1).Count,
            .GetClientProjectsPI(1, 1, 5, count, "cm").Count, .DeleteEstablishment(1)})
        End With
        End Sub)
    End Sub
End Class
