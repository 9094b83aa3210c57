''' <summary>
''' Tests geography and related masters through IPropertyInspector: civil statuses, countries,
''' regions, technician types and object attributes. Each test inserts rows, re-reads them through
''' paging or id lookups, renames them, checks duplicates, and then deletes them. Calls are spread
''' over several assertions, so each step depends on the state the previous one left. Writes return
''' the message keys in the constants, except that country writes also set m by reference. n holds
''' the total from the most recent paging call.
''' </summary>
Public Class PropertyInspectorGeographyTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' n gets paging totals by reference, and m gets the message key from the country writes.
    ''' </summary>
    Private n As Integer, m As String
    Const Saved = "RecordSavedSuccessfully", Deleted = "RecordDeletedSuccessfully", Exists = "RecordAlreadyExists"

    Private Sub Run(test As Action(Of IPropertyInspector))
        harness.Call(Of IPropertyInspector, Object)(Function(s) test.DynamicInvoke(s))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub CivilStatus()
        Run(Sub(s)
            Dim c As New BLCivilStatus With {.Description = "W"}
            Assert.Equal({Saved, Exists}, {s.InsertCivilStatus(c), s.InsertCivilStatus(c)})
            c = s.GetPagingCivilStatus(1, 5, n, "W").Single()
            c.Description = "O"
            Assert.Equal({1, 1}, {n, s.CheckDuplicationForCivilStatus("W", 0)})
            Assert.Equal({Saved, "O"}, {s.UpdateCivilStatus(c), s.GetCivilStatus(1).Single().Description})
            Assert.Single(s.FilterCivilStatus("O"))
            Assert.Equal({Deleted, 0}, {s.DeleteCivilStatus(1), s.GetAllCivilStatus().Count})
        End Sub)
    End Sub

    <Fact>
    Sub Geography()
        Run(Sub(s)
            ' The country insert returns the new id and sets m to the message key.
            Dim p As New BLCountry With {.CountryName = "PT"}, id = s.InsertCountry(p, m)
            ' The repeat insert returns "0" and sets m to RecordAlreadyExists.
            Assert.Equal({"0", Exists}, {s.InsertCountry(p, m), m})
            p.CountryName = "ES"
            s.InsertCountry(p, m)
            ' Sorting by CountryName DESC puts "PT" before "ES".
            Assert.Equal({"PT", "ES"}, s.GetPagingCountry(1, 5, n, "", "CountryName DESC").Select(Function(c) c.CountryName))
            p = s.GetCountry(id).Single()
            p.CountryName = "ES"
            Assert.Equal({"0", Exists, 2}, {s.UpdateCountry(p, m), m, n})
            Assert.Single(s.FilterCountry("P"))
            Assert.Equal(Deleted, s.DeleteCountry(id))
            ' Only "ES" is left after "PT" is deleted.
            Assert.Single(s.GetAllCountrys())
            Dim r As New BLRegions With {.Description = "N"}
            Assert.Equal({Saved, Exists}, {s.InsertRegions(r), s.InsertRegions(r)})
            ' The region comes back from paging so the rename targets row 1.
            r = s.GetPagingRegions(1, 5, n, "").Single()
            r.Description = "S"
            Assert.Equal({Saved, "S"}, {s.UpdateRegions(r), s.GetRegion(1).Single().Description})
            Assert.Equal({1, 0}, {s.FilteredRegions("S").Count, s.CheckDuplicationForRegions("S", 1)})
            Assert.Equal({Deleted, 0}, {s.DeleteRegions(1), s.GetAllRegions().Count})
        End Sub)
    End Sub

    <Fact>
    Sub TechnicianTypes()
        Run(Sub(s)
            ' Select is lazy, so the four inserts run only when Assert.Equal enumerates it, in
            ' order. The second "a" is rejected.
            Assert.Equal({Saved, Saved, Saved, Exists}, {"a", "b", "c", "a"}.Select(Function(d) s.InsertTechnicoType(New BLTechnicoType With {.Description = d})))
            ' The first page of size 2 is expected to hold "b" and "c", with n set to 2.
            Assert.Equal({"b", "c"}, s.GetPagingTechnicoTypes(1, 2, n, "", Nothing).Select(Function(t) t.Description))
            Assert.Equal({2, 1}, {n, s.CheckDuplicationForTechnicoTypes("b", 1)})
            Assert.Equal({Saved, "z"}, {s.UpdateTechnicoType(New BLTechnicoType With {.TechnicoTypeId = 1, .Description = "z"}), s.FilterTechnicoType("z").Single().Description})
            ' After deletion, the id lookup returns Nothing.
            Assert.Equal({Deleted, Nothing}, {s.DeleteTechnicoType(1), s.GetTechnicoType(1)})
            ' "b" and "c" remain after row 1 is deleted.
            Assert.Equal(2, s.GetAllTechnicoTypes().Count)
        End Sub)
    End Sub

    <Fact>
    Sub ObjectAttributes()
        Run(Sub(s)
            Assert.Equal(Saved, s.InsertObjectAttribute(New BLObjectAttribute With {.Description = "A"}))
            Dim a = s.GetPagingObjectAttributes(1, 5, n, "").Single()
            ' Checking "A" against its own id 1 finds no duplicate.
            Assert.Equal(0L, s.CheckDuplicationForObjectAttribute("A", 1))
            a.Description = "G"
            Assert.Equal({Saved, "G"}, {s.UpdateObjectAttribute(a), s.GetObjectAttribute(1).Single().Description})
            Assert.Single(s.FilteredObjectAttribute("g"))
            Assert.Equal(Deleted, s.DeleteObjectAttribute(1))
            ' Updating the deleted row returns RecordNotFound.
            Assert.Equal("RecordNotFound", s.UpdateObjectAttribute(a))
            Assert.Empty(s.GetAllObjectAttributes())
        End Sub)
    End Sub
End Class
