''' <summary>
''' Tests the catalogue masters behind IPropertyInspector: address types, scales, image types and
''' images, observations with their details, corrective actions and project attributes. Each test
''' passes a lambda to Run, which resolves the service through the harness. The lambda packs its
''' calls into one array compared with an expected array, so the calls run left to right and later
''' calls see earlier writes. Writes answer with the message keys held in the constants, while
''' paging calls return their total through recordCount by reference. Expected ids start at 1, so
''' each test needs the tables empty when it begins.
''' </summary>
Public Class PropertyInspectorCatalogueTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' recordCount receives paging totals. messageKey is the extra output of InsertImage.
    ''' duplicateField receives the character CheckDuplicationForScale returns.
    ''' </summary>
    Private recordCount As Integer, messageKey As String, duplicateField As Char
    Const Saved = "RecordSavedSuccessfully", Deleted = "RecordDeletedSuccessfully", Exists = "RecordAlreadyExists"

    Sub Run(test As Action(Of IPropertyInspector))
        harness.Call(Of IPropertyInspector, Object)(Function(service) test.DynamicInvoke(service))
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub AddressTypes()
        Run(Sub(service)
            service.InsertPiAddressType(New BLPIAddressType With {.Description = "Home"})
            service.InsertPiAddressType(New BLPIAddressType With {.Description = "Work"})
            ' Only "Work" contains "or". A descending page of size 1 holds "Work" while the total
            ' is 2, and the duplicate check for "Home" with id 2 returns 1.
            Assert.Equal({1, "Work", 2, 1}, {service.FilterPIAddressType("or").Count, service.GetPagingAddressType(1, 1, recordCount, "", "Description DESC")(0).Description, recordCount, service.CheckDuplicationPIAddressType("Home", 2)})
        End Sub)
    End Sub

    <Fact>
    Sub Scales()
        Run(Sub(service)
            Dim low As New BLScale With {.Description = "Low", .ScaleValue = 1D}
            ' Before any insert, the duplicate check returns 0 and sets duplicateField to 'N'.
            ' Inserting "Low" a second time gives RecordAlreadyExists. A page of size 1 holds one
            ' row of the 2 stored, and scale 2 can be renamed and then deleted.
            Assert.Equal({0, "N"c, Saved, Saved, Exists, 1, 2, Saved, Deleted},
                {service.CheckDuplicationForScale("Low", 1D, 0, duplicateField), duplicateField, service.InsertScale(low), service.InsertScale(New BLScale With {.Description = "High", .ScaleValue = 5D}), service.InsertScale(low),
                service.GetPagingScale(1, 1, recordCount, "").Count, recordCount, service.UpdateScale(New BLScale With {.ScaleId = 2, .Description = "Top"}), service.DeleteScale(2)})
        End Sub)
    End Sub

    <Fact>
    Sub ImageTypesAndImages()
        Run(Sub(service)
            Dim front As New BLImageMaster With {.Description = "Front"}
            ' The search "al" finds the image type "Wall". The two-image insert returns 2, and
            ' resubmitting only "Front" returns 0.
            Assert.Equal({Saved, 1, 2L, 0L, 1, 2, Deleted},
                {service.InsertImageType(New BLImageTypeMaster With {.Description = "Wall"}), service.GetImageTypeMasterPagingData(1, 5, recordCount, "al", Nothing).Count,
                service.InsertImage(New List(Of BLImageMaster) From {front, New BLImageMaster With {.Description = "Back"}}, messageKey), service.InsertImage(New List(Of BLImageMaster) From {front}, messageKey),
                service.GetImageMasterPagingData(1, 1, recordCount, "").Count, recordCount, service.DeleteImage(1)})
        End Sub)
    End Sub

    <Fact>
    Sub ObservationsAndDetails()
        Run(Sub(service)
            Dim minor As New BLObservationDetails With {.ObservationId = 1, .Description = "Minor"}
            ' The observation is not yet used by any checklist configuration, so the existence
            ' check is False. Repeating "Minor" gives RecordAlreadyExists. After observation 1 is
            ' deleted, its details list is empty.
            Assert.Equal({Saved, False, Saved, Exists, Saved, 1, 2, Deleted, 0},
                {service.InsertObservation(New BLObservation With {.Description = "Leak"}), service.IDExistInCheckListConfiquration(1), service.InsertObservationDetails(minor), service.InsertObservationDetails(minor),
                service.InsertObservationDetails(New BLObservationDetails With {.ObservationId = 1, .Description = "Major"}), service.GetPagingObservationDetail(1, 1, 1, recordCount, "").Count, recordCount,
                service.DeleteObservation(1L), service.GetAllObservationDetails(1).Count})
        End Sub)
    End Sub

    <Fact>
    Sub CorrectiveActions()
        Run(Sub(service)
            Dim clean As New BLCorrectiveActions With {.CorrectiveActionsGroupId = 1, .PIServiceTypesId = 3, .TechnicianId = 7, .Description = "Clean"}
            ' A second "Clean" with no group, service type or technician is still saved, so the
            ' duplicate check weighs those fields as well as the description. Filtering on 7 and
            ' on service type 3 each returns one row.
            Assert.Equal({Saved, Exists, Saved, 1, 1, Deleted},
                {service.InsertCorrectiveActions(clean), service.InsertCorrectiveActions(clean), service.InsertCorrectiveActions(New BLCorrectiveActions With {.Description = "Clean"}),
                service.GetPagingCorrectiveActions(7, 1, 5, recordCount, "").Count, service.GetCorrectiveActionsByPIServiceTypeId(3).Count, service.DeleteCorrectiveActions(2)})
        End Sub)
    End Sub

    <Fact>
    Sub ProjectAttributes()
        Run(Sub(service)
            Dim area As New BLProjectAttributes With {.Description = "Area"}
            ' "ar" matches "Area". The update renames row 1 before it is deleted.
            Assert.Equal({Saved, Exists, 1, Saved, Deleted},
                {service.InsertProjectAttribute(area), service.InsertProjectAttribute(area), service.GetPagingProjectAttributes(1, 5, recordCount, "ar").Count,
                service.UpdateProjectAttribute(New BLProjectAttributes With {.ProjectAttributesId = 1, .Description = "Rooms"}), service.DeleteProjectAttribute(1)})
        End Sub)
    End Sub
End Class
