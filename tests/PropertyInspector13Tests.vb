Imports PI.Data
Imports PI.Entity

Public Class PropertyInspector13Tests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    Private count As Long
    Private rowCount As Integer

    Private Sub Run(setup As String, test As Action(Of IPropertyInspector))
        If setup <> "" Then DataHelper.Execute(setup)
        harness.Call(Of IPropertyInspector, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    ''' <summary>
    ''' Pairs consecutive strings into Key/Value entries. Integer division drops an odd trailing
    ''' element, so five strings give two entries.
    ''' </summary>
    Private Shared Function Values(ParamArray pairs As String()) As List(Of CustomDictionary)
        Return Enumerable.Range(0, pairs.Length \ 2).Select(Function(index) New CustomDictionary With {.Key = pairs(2 * index), .Value = pairs(2 * index + 1)}).ToList()
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub ObjectBrowserViews()
        ' Building is the root (parent 0), and Floor B and Room hang under it. Room belongs to
        ' entity 6, the other two to entity 5.
        Run("INSERT INTO Establishment (establishmentId, clientId, verticalId, entityId, establishmentName, parentId, objectTypeId) VALUES (1, 1, 1, 5, 'Building', 0, 1), (3, 1, 1, 5, 'Floor B', 1, 2), (4, 1, 1, 6, 'Room', 1, 3)", Sub(service)
            ' With 5 and the filter floor, one row comes back with count 1. With 0 in that slot
            ' and no filter, all three names come back with count 3, Room of entity 6 included.
            ' The parent view returns only Room.
            Assert.Equal("Floor B 1 Building Floor B Room 3 Room", String.Join(" ", service.GetAllSubObjectPartialView(1, 1, 1, 1, 5, 1, "floor", 1, 1, Nothing, 0, Nothing, count).Single().establishmentName, count,
                String.Join(" ", service.GetAllSubObjectPartialView(1, 1, 1, 1, 0, 1, "", 9, 1, 2, 0, True, count).Select(Function(establishment) establishment.establishmentName)), count, service.GetAllParentObjectPartialView(1, 1, 1, 1, 1, "", 9, 1, Nothing, 3, False, count).Single().establishmentName))
        End Sub)
    End Sub

    <Fact>
    Sub ContractsContractAssetsAndMail()
        Run("INSERT INTO Entity (entityId, entityName) VALUES (5, 'Maker'); INSERT INTO AssetMaster (AssetMasterId, BrandId) VALUES (1, 3); INSERT INTO AssetSeals (AssetMasterId, SealsId) VALUES (1, 1)", Sub(service)
            ' The key's case differs from the later lookup by ContractNumber, which still yields
            ' C-1.
            Dim attributes = Values("contractnumber", "C-1", "EntityId", "5", "ExpiryDate", "2027-01-31")
            Dim id = service.SaveContract(1, 1, 1, 1, attributes)
            Dim contract = service.GetContractsbyId(id)
            contract.Description = "Yearly"
            ' The repeat save of the same attributes returns 0. The expiry text parses to day 31.
            ' SaveContracts(contract) stores the Yearly description, which the details read below
            ' show.
            Assert.Equal("1 0 C-1 True 1 Maker 31 1", String.Join(" ", id, service.SaveContract(1, 1, 1, 1, attributes), service.GetContractbyId(1, 1, 1, 0, id)("ContractNumber"), service.GetAllContractsPaging(1, 1, 1, 1, 0, 0, 0, "", "c-", 10, 1, count).Contains("Maker"), count, service.GetProducerbyEntityId(5),
                service.GetAllContractsForProducerPaging(5, "", 0, 5, Nothing, count).Single().ExpiryDate.Value.Day, service.SaveContracts(contract)))
            Dim details = service.GetContractDetailsbyId(1, 1, 1, 1, id)
            Dim line = Values("AssetMasterId", "1", "Description", "A line")
            ' Asset line saves give 1, then 0 for the repeat, then 2 for B line. Paging by line
            ' with page size 1, sorted by Description, returns A line while count is 2, the total
            ' match count. Asset 1 appears in the seal listing for brand 3, since the setup gives
            ' asset master 1 brand 3 and seal 1. DeleteContractAssets(2) succeeds once, then
            ' returns False.
            Assert.Equal("1 Yearly 1 0 2 1 1 A line 2 1 2 B line True 2 True False", String.Join(" ", service.SaveContracts(details, 1, 1, 1), details.Description, service.SaveContractAssets(1, 1, 1, 1, line, id), service.SaveContractAssets(1, 1, 1, 1, line, id), service.SaveContractAssets(1, New ContractAssets With {.ContractId = id, .AssetMasterId = 2, .Description = "B line"}),
                service.GetContractAssetsbyID(1).AssetMasterId, service.GetContractAssetsbyID(1L), service.GetAllContractAssetsPaging(id, "line", 0, 1, "Description", count).Single().Description, count,
                service.GetAllAssetSealForContractPaging(3, id, 0, 5, Nothing, count).Single().AssetMasterId, service.GetAllContractAssetsForProducerPaging(5, "b", 0, 5, Nothing, count).Single().ID, service.GetContractDetailsbyId(2, False).Description, service.GetAllExportContractAssetsPaging(1, 1, 1, 1, 0, 0, 0, "", "c-1", 10, 1, count).Contains("B line"), count, service.DeleteContractAssets(2), service.DeleteContractAssets(2)))
            ' A fresh Guid as subject and body lets the file check find only this test's message.
            Dim subject = Guid.NewGuid().ToString()
            Assert.Equal("1 0 True False True", String.Join(" ", service.SendContractDetailMail(New EmailDataSource With {.MailTo = "b@x.pt", .Subject = subject, .Body = subject}), service.SendContractDetailMail(New EmailDataSource With {.Subject = subject}), service.DeleteContract(id), service.DeleteContract(id), service.GetContractAssetsbyID(1) Is Nothing))
            ' Exactly one .eml file holds the subject, so the second send, which shares it, wrote
            ' none.
            Assert.Single(Directory.GetFiles("/tmp/teltatra-test-mail", "*.eml").Where(Function(mail) File.ReadAllText(mail).Contains(subject)))
        End Sub)
    End Sub

    <Fact>
    Sub AssetsAndSeals()
        Run("INSERT INTO Establishment (establishmentId, entityId) VALUES (1, 5); INSERT INTO Schedule (scheduleId, establishmentId) VALUES (7, 1); INSERT INTO Brand (ID, EntityId) VALUES (3, 5); INSERT INTO Seals (SealsId, SealNumber) VALUES (1, 'S1'), (2, 'S2')", Sub(service)
            Dim asset = Values("Description", "Boiler", "SerialNumber", "SN1", "EntityId", "5", "BrandId", "3")
            ' The repeat save returns 0. The asset is found through schedule 7, whose
            ' establishment 1 belongs to entity 5, the asset's EntityId. Brand 3 maps to producer
            ' entity 5.
            Assert.Equal("1 0 True 1 SN1 Boiler Boiler 5", String.Join(" ", service.SaveAssets(1, 1, 1, 1, asset), service.SaveAssets(1, 1, 1, 1, asset), service.GetAllAssetsPaging(1, 1, 1, 1, 5, "sn1", 10, 1, count).Contains("Boiler"), count, service.GetAssetbyId(1, 1, 1, 3, 1)("SerialNumber"), service.GetAssetDetailsbyId(1).Description, service.GetAllAssetsbyAgendamentor(7).Single().Name, service.GetProducerByBrandId(3).EntityId))
            ' Seal 1 is already on asset 1, so linking it to asset 2 gives 0, while seal 2 on
            ' asset 1 gives 2. The descending page of size 1 shows S2 with count 2. Deleting link
            ' 1 succeeds once, then returns False.
            Assert.Equal("2 1 0 2 S2 2 S1 True False", String.Join(" ", service.GetAllSeals().Count, service.SaveAssetSeals(New AssetSeals With {.AssetMasterId = 1, .SealsId = 1}), service.SaveAssetSeals(New AssetSeals With {.AssetMasterId = 2, .SealsId = 1}),
                service.SaveAssetSeals(New AssetSeals With {.AssetMasterId = 1, .SealsId = 2}), service.GetAllAssetSealsPaging(1, "s", 0, 1, "SealNumber DESC", count).Single().SealNumber, count, service.GetAssetSealsbyID(1).SealNumber, service.DeleteAssetSeals(1), service.DeleteAssetSeals(1)))
        End Sub)
    End Sub

    <Fact>
    Sub DocumentLibraryAndProductDeletion()
        Run("INSERT INTO PIServiceTypes (PIServiceTypesId, ClientId, Description) VALUES (4, 1, 'Gas'), (5, 1, 'Lift'); INSERT INTO Schedule (scheduleId, productId) VALUES (1, 5)", Sub(service)
            ' Built by a function so each save gets a new object rather than one already saved.
            Dim manual = Function() New Documents With {.ProductId = 4, .Description = "Manual"}
            Dim saved = service.SaveDocument(1, 1, 1, manual())
            ' Guide is saved and then removed by its GUID string, leaving Manual as the only
            ' document.
            Assert.True(service.DeleteDocument(Guid.Parse(service.SaveDocument(1, 1, 1, New Documents With {.ProductId = 4, .Description = "Guide"}).DocumentGuid)))
            ' A second Manual for product 4 gives Nothing. After DeleteProductRecords, the
            ' dependency check is False. DeleteProduct on 5, which has a seeded schedule, is
            ' False. Product 4 deletes once, and its Manual is gone with it.
            Assert.Equal("True Manual 1 1 True True False False True False True", String.Join(" ", service.SaveDocument(1, 1, 1, manual()) Is Nothing, service.EditDocument(saved.DocumentGuid).Description, service.GetAllDocumentsList(4, 1, "", 0, 5, Nothing, count).Count, count, service.CheckProductDependencyRecords(4, "Documents"),
                service.DeleteProductRecords(4, "Documents"), service.CheckProductDependencyRecords(4, ""), service.DeleteProduct(1, 1, 1, 5), service.DeleteProduct(1, 1, 1, 4), service.DeleteProduct(1, 1, 1, 4), service.EditDocument(saved.DocumentGuid) Is Nothing))
        End Sub)
    End Sub

    <Fact>
    Sub DocumentNumbersAndBatchConfiguration()
        Run("INSERT INTO PIServiceTypes (PIServiceTypesId, ClientId, Description) VALUES (4, 1, 'Gas'), (5, 1, 'Lift')", Sub(service)
            ' The second save overwrites the first, so the read returns 20.
            Assert.Equal("1 1 20", String.Join(" ", service.SaveBMConfigurationValues(New BMConfiguration With {.BatchSize = 10}), service.SaveBMConfigurationValues(New BMConfiguration With {.BatchSize = 20}), service.GetBMConfigurationValues().BatchSize))
            ' Built by a function so each save gets a new object.
            Dim invoices = Function() New DocumentNumberManagement With {.ClientId = 1, .DocumentType = "Bill", .Year = 2027}
            ' The same type and year with product 4 again gives 0. With product 5 it creates a
            ' second record, id 2. The paging call with page size 1 returns one row while count is
            ' 2.
            Assert.Equal("1 0 2 1 Gas Bill 1 2 2027 True False", String.Join(" ", service.SaveDocNoManager(invoices(), {4}), service.SaveDocNoManager(invoices(), {4}), service.SaveDocNoManager(invoices(), {5}), service.CheckDocumentTypeExistBasedOnClientID(1, "Bill", 2027, 1), service.GetDocumentTypeProductsBasedOnClientID(1, 1, "Bill", 2027, 1).Single().Name, service.GetAllDocumentTypes(1).Single(),
                service.GetDocNoManagerPaging(1, "bil", 0, 1, Nothing, count).Count, count, service.GetDocNoManager(1).Year, service.DeleteDocNoManager(1), service.DeleteDocNoManager(1)))
        End Sub)
    End Sub

    <Fact>
    Sub ObjectHistoryAndAssociatedEntities()
        Run("INSERT INTO Entity (entityId, entityName) VALUES (5, 'Owner'); INSERT INTO Establishment (establishmentId) VALUES (1); INSERT INTO Schedule (scheduleId, establishmentId, scheduleDate, status) VALUES (1, 1, '2026-03-01', 'Done'), (2, 1, '2026-04-01', 'Open')", Sub(service)
            ' Date.MinValue fills the date arguments that are meant to stay unused. The second
            ' history call, with every date at MinValue and the filter o, returns both schedules.
            Dim never = Date.MinValue
            Dim link As New BLAssociatedEntities With {.EstablishmentId = 1, .EntityId = 5}
            ' The history call from schedule 1's date returns it alone, with rowCount 1. Two
            ' section workshops are inserted, and the scalar confirms a single S2 row.
            ' CheckAlreadyExists is False before the link exists.
            Assert.Equal("1 1 2 True True 1 False", String.Join(" ", service.GetObjectInspectionHistoryPagingData(1, 9, rowCount, New Date(2026, 3, 1), never, never, never, never, never, never, never, "", "", 1).Single().ScheduleId, rowCount,
                service.GetObjectInspectionHistoryPagingData(1, 9, rowCount, never, never, never, never, never, never, never, never, "o", "", 1).Count, service.InsertSectionWorkshop(1, 2, "S1", "Paint"), service.InsertSectionWorkshop(1, 2, "S2", "Body"), DataHelper.Scalar("SELECT count(*) FROM SectionWorkshop WHERE SectionValue = 'S2'"), service.CheckAlreadyExists(link)))
            ' Creates the link that CheckAlreadyExists then finds.
            service.CreateObjectAssociatedEntities(link)
            Dim found = service.GetObjectAssociatedEntities(1)
            ' This end date falls between the two paging dates used below, so only the earlier one
            ' still matches.
            found.EndDate = New Date(2026, 2, 1)
            ' Paging at a date before EndDate finds Owner. After UpdateObjectAssociatedEntities
            ' stores the end date, the later date finds 0 rows. The delete returns 1 and then 0.
            Assert.Equal("True Owner 1 1 0 1 0", String.Join(" ", service.CheckAlreadyExists(link), service.GetAssociatedEntitiesPagingData(1, 9, rowCount, New Date(2026, 1, 15), 1).Single().Name, rowCount, service.UpdateObjectAssociatedEntities(found), service.GetAssociatedEntitiesPagingData(1, 9, rowCount, New Date(2026, 6, 1), 1).Count, service.DeleteObjectAssociatedEntities(1), service.DeleteObjectAssociatedEntities(1)))
        End Sub)
    End Sub
End Class
