Imports PI.Entity

''' <summary>
''' Each test checks a chain of service calls with asserts inside an action. Later calls use ids and
''' out values written by earlier ones, so the order of calls in each test matters.
''' </summary>
Public Class PropertyInspector16Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' These fields are passed as out arguments: count and total get paging totals, key gets result
    ''' messages, and newId gets ids written by the service.
    ''' </summary>
    Private count As Integer, total As Long, key As String, newId As Long

    Private Sub Run(test As Action(Of IPropertyInspector))
        ' The action is wrapped in a function returning Object so that it fits harness.Call.
        ' DynamicInvoke of an Action yields Nothing, so all checks happen inside the action.
        harness.Call(Of IPropertyInspector, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    Shared Function Joined(ParamArray values As Object()) As String
        Return String.Join(" ", values)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub ReportTemplatesAndMapping()
        Run(Sub(service)
            ' Each call builds a new template with the same description. The first call returns
            ' the new id, and any later call returns 0.
            Dim save = Function() service.SaveReportTemplate(New ReportTemplate With {.ClientId = 1, .Description = "Gas", .TemplateDocument = "d"}, newId)
            ' mappings queries again on every call, so each read sees the mappings saved up to
            ' that point.
            Dim id = save(), mappings = Function() service.GetReportMappingBasedOnReportTemplateID(id)
            ' Importing the names A, B and A returns True but leaves two mappings, so the repeated
            ' A is stored once.
            Assert.Equal("0 1 d True 2", Joined(save(), service.GetAllClientReportTemplate(1, "", "", 0, 9, Nothing, total).Count, service.GetClientReportTemplateByID(id).TemplateDocument,
                service.SaveReportMappingWhenImportFile(New List(Of String) From {"A", "B", "A"}, id), mappings().Count))
            ' After this save, the first mapping read back has the field name V.
            service.SaveReportMapping(New List(Of ReportMapping) From {New ReportMapping With {.ReportTemplateId = id, .FieldName = "V"}})
            Assert.Equal("V True", Joined(mappings()(0).FieldName, service.DeleteReportTemplate(id)))
        End Sub)
    End Sub

    <Fact>
    Sub ObservationsBrandsAndLevels()
        Run(Sub(service)
            Dim observation = Function() service.SaveObservation(New MultiLineObservation With {.Description = "a"})
            Dim brand = Function() service.SaveBrand(1, 1, 1, 1, New Brand With {.Description = "Ac"})
            Dim level = Function() service.SaveCertificationLevel(New CertificationLevel With {.Description = "Au", .IsExtendedDescriptionMandatory = True}, 1, 1)
            ' The first call of each closure creates the record and keeps its id. The second calls
            ' inside the assertion return 0 because the description is repeated.
            Dim id = observation(), brandId = brand(), levelId = level()
            Assert.Equal("0 1 a True 0 Ac 1 True 0 True Au 1 True", Joined(observation(), service.GetAllObservationPaging(0, 0, "", 0, 9, Nothing, total).Count, service.GetObservationByID(id).Description, service.DeleteObservation(id),
                brand(), service.GetBrandByID(brandId).Description, service.GetAllBrandPaging(1, "", 0, 0, 9, Nothing, total).Count, service.DeleteBrand(brandId),
                level(), service.CheckExtendedDescriptionMandatoryForLevel(levelId), service.GetCertificationLevelbyID(levelId).Description, service.GetAllCertificationLevelPaging(1, "", 0, 9, Nothing, total).Count, service.DeleteCertificationLevel(levelId)))
        End Sub)
    End Sub

    <Fact>
    Sub AssetsAndRegistrations()
        ' The file has a header, two names and a blank line. The import log later reports
        ' RecordCount 2, so neither the header nor the blank line is counted.
        File.WriteAllLines(harness.DataDirectory & "/a.csv", {"Name", "Pump", "", "Lift"})
        Run(Sub(service)
            ' The & operator evaluates the call before it reads key, so each result is the Boolean
            ' followed by the message the call just wrote.
            Dim import = Function(extension As String) service.SaveAssetsImport(1, 1, 1, harness.DataDirectory, "a", extension, "a.csv", 1, key) & key
            Dim log = Function() service.GetAllImportAssetsPaging(1, 1, 1, 1, 9, count, "", Date.Today, Date.Today)(0)
            Assert.Equal("TrueRecordSavedSuccessfully FalseInvalidFile 2 True", Joined(import(".csv"), import(".pdf"), log().RecordCount, service.DeleteImportAssets(log().ID)))
            Dim register = Function() service.SaveEntityRegistration(New EntityRegistration With {.NIF = "5", .EntityName = "Ex"}, 1)
            Dim nif = Function() service.ValidateEntityRegistrationNIF(1, 1, 1, "5")
            ' The id comes from the first registration. The second registration in the assertion
            ' returns 0 because the NIF is the same.
            Dim id = register(), guid = service.GetAllEntityRegisterPaging(1, 1, 1, 1, 9, count, "", Date.Today, Date.Today)(0).Guid
            ' NIF validation returns Nothing until GetEntityRegistrationByGuid has run. That call
            ' returns 1, sets newId to 1, and afterwards validation returns a result whose
            ' entityId is 1.
            Assert.Equal("1 0 True 1 1 1 1", Joined(id, register(), nif() Is Nothing, service.GetEntityRegistrationByGuid(guid, 1, newId), newId, service.GetEntityRegistrationByGuid(guid, 1, newId), nif().entityId))
            ' A known NIF returns a list whose element 3 is Lisboa, and "0" returns an empty list.
            Assert.Equal("Lisboa 0", Joined(service.CheckNifExists("PT", "501234567")(3), service.CheckNifExists("PT", "0").Count))
        End Sub)
    End Sub

    <Fact>
    Sub ComplaintsAndTemplates()
        PI.Data.DataHelper.Execute("INSERT INTO PI_Subjects VALUES (1, 'No')")
        ' The random mark lets the final assertion find only the mails written by this run in the
        ' shared folder.
        Dim mark = Guid.NewGuid().ToString(), folder = Directory.CreateDirectory("/tmp/teltatra-test-mail")
        Run(Sub(service)
            Dim complain = Function(mailTo As String) service.SaveBMNotifications(New Complaints With {.ClientId = 1, .VerticalId = 1, .Message = mark}, mailTo)
            ' Both complaints are stored (ids 1 and 2, paging count 2), with or without a
            ' recipient.
            Assert.Equal("No 1 2 2 1 D", Joined(service.GetSubjectType()(0).Description, complain("a@b"), complain(""), service.GetAllBMNotifications(1, 1, 1, 1, 9, count, "", "").Count,
                service.SaveServiceCommunicationTemplate(New ServiceCommunicationTemplate With {.Description = "D"}), service.GetServiceCommunicationTemplate(1).Description))
        End Sub)
        ' Exactly one mail file contains the mark, so only the complaint with a recipient produced
        ' a mail.
        Assert.Single(folder.GetFiles().Where(Function(mail) File.ReadAllText(mail.FullName).Contains(mark)))
    End Sub
End Class
