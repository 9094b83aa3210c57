''' <summary>
''' Tests client-side records through IPropertyInspector: object checklist settings, contacts,
''' clients with their addresses, and client addresses with main-address handling. Each test runs
''' its calls in one array literal inside Run, so they execute in order and each call sees the
''' effects of those before it. n carries paging totals and m the message key that some writes
''' return by reference. Two tests first seed rows with DataHelper.Execute so the dependency and
''' project lookups have something to find.
''' </summary>
Public Class PropertyInspectorClientTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' n gets paging totals by reference, and m gets the message key from InsertClientData and
    ''' UpdateClientData.
    ''' </summary>
    Private n As Integer, m As String
    Const Saved = "RecordSavedSuccessfully", Deleted = "RecordDeletedSuccessfully", Missing = "RecordNotFound"

    Sub Run(t As Action(Of IPropertyInspector))
        harness.Call(Of IPropertyInspector, Object)(Function(s) t.DynamicInvoke(s))
    End Sub

    Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub ChecklistSettings()
        Run(Sub(s)
            Dim o As New PI.Entity.ObjectChecklistSettings With {.ProductID = 1, .ChecklistID = 5, .ObjectID = 3}
            s.SaveObjectChecklistSetting(o)
            o.ChecklistID = 2
            ' After the first save, changing ChecklistID makes the next save create a second row,
            ' id 2. Saving that same object again returns 0. A descending page of size 1 shows
            ' checklist 2 while n reports both rows.
            Assert.Equal({2L, 0L, 2, 2, True}, {s.SaveObjectChecklistSetting(o), s.SaveObjectChecklistSetting(o), s.GetObjectChecklistSettingsPaging(1, 0, 3, 1, 1, "ChecklistID DESC", n)(0).ChecklistID, n,
                s.DeleteObjectChecklistSetting(1)})
        End Sub)
    End Sub

    <Fact>
    Sub Contacts()
        Run(Sub(s)
            Dim c As New BLContacts With {.dbParentId = 1, .dbType = "T", .dbContactName = "Ann"}
            ' The repeated insert returns 0 and the duplicate check for "Ann" finds 1. After the
            ' rename, searching "B" returns "Bo" with a total of 1.
            Assert.Equal({1L, 0L, 1L, 1L, "Bo", 1, 1L}, {s.InsertContact(c), s.InsertContact(c), s.CheckDuplicationContact("Ann", 0, "T", 1), s.UpdateContact(New BLContacts With {.dbID = 1, .dbParentId = 1, .dbType = "T", .dbContactName = "Bo"}),
                s.GetContactsPagingData(1, "T", 0, 1, 5, n, "B")(0).dbContactName, n, s.DeleteContact(1)})
        End Sub)
    End Sub

    <Fact>
    Sub Clients()
        ' Seeds an Entity row for client 2, which GetProjectsForClients(2) later returns as
        ' EntityId 1.
        PI.Data.DataHelper.Execute("INSERT INTO Entity (clientId) VALUES (2)")
        Run(Sub(s)
            Dim c As New BLClients With {.ClientCode = "C", .ClientName = "A"}
            ' The new client gets id 2, m becomes RecordSavedSuccessfully, and its only address is
            ' marked as the main one. Reusing the code "C" returns 0. After the update, the phone
            ' filter "21" finds "B". The first delete succeeds and the second gets RecordNotFound.
            Assert.Equal({2, Saved, "C", True, 1, 0, 2L, "B", 2, "B", 1L, Deleted, Missing},
                {s.InsertClientData(c, New BLClientAddress With {.Address = "R"}, m), m, s.GetClient(2)(0).ClientCode, s.GetAllClientAddress(2)(0).IsMainAddress, s.CheckDuplicationForClientcode("C", 0), s.InsertClientDetailsandAddress(c, Nothing),
                s.UpdateClientData(New BLClients With {.ClientId = 2, .ClientName = "B", .Phone = "21"}, m), s.GetClientsPagingData(1, 1, n, "")(0).ClientName, n,
                s.FilteredClients(0, 0, 0, 1, 0, 0, 0, 0, 0, 0, "21", 1, 5, n, "")(0).ClientName, s.GetProjectsForClients(2)(0).EntityId, s.DeleteClientDetailsandAddress(2), s.DeleteClientDetailsandAddress(2)})
        End Sub)
    End Sub

    <Fact>
    Sub ClientAddresses()
        ' The branch-user row refers to address 2, so its dependency check returns one record.
        PI.Data.DataHelper.Execute("INSERT INTO CompanyBranchUsers (ClientAddressId) VALUES (2)")
        Run(Sub(s)
            Dim a As New BLClientAddress With {.ClientId = 1, .Address = "A", .IsMainAddress = True}
            ' Adding a second main address leaves the first one non-main. Deleting with id 5 finds
            ' nothing, while id 1 is deleted.
            Assert.Equal({Saved, "RecordAlreadyExists", Saved, False, 1, Saved, "C", 1, Missing, Deleted},
                {s.InsertClientAddress(a), s.InsertClientAddress(a), s.InsertClientAddress(New BLClientAddress With {.ClientId = 1, .Address = "B", .IsMainAddress = True}), s.GetClientAddress(1)(0).IsMainAddress,
                s.UpdateClientAddressforMainAddress(1, True), s.UpdateClientAddress(New BLClientAddress With {.ClientAddressId = 2, .ClientId = 1, .Address = "C"}), s.GetClientsAddressPagingData(1, 1, 5, n, "C")(0).Address,
                s.CheckDependencyForClientaddress(2).Count, s.DeleteClientAddress(1, 5), s.DeleteClientAddress(1, 1)})
        End Sub)
    End Sub
End Class
