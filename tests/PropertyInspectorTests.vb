''' <summary>
''' Exercises access levels, screen definitions with per-group rights, project lookups by inspector,
''' zones, client types, coverages and PI service types through IPropertyInspector. Every service
''' call goes through C, which runs one lambda in harness.Call and returns its value, so IDs from
''' one call are kept in locals or entity properties for the next. Saving an existing description is
''' expected to return 0. k and n receive the message key and the paging total.
''' </summary>
Public Class PropertyInspectorTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    Private k As String, n As Integer

    Private Function C(Of T)(o As Func(Of IPropertyInspector, T)) As T
        Return harness.Call(o)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub AccessLevels()
        Dim a As New BLAccessLevel With {.Description = "Admin"}
        Dim id = C(Function(s) s.InsertAccessLevel(a, k))
        ' Saving the same description again returns 0.
        Assert.Equal(0L, C(Function(s) s.InsertAccessLevel(a, k)))
        a.AccessLevelId = id : a.Description = "Boss"
        Assert.Equal(id, C(Function(s) s.UpdateAccessLevel(a, k)))
        Assert.Single(C(Function(s) s.GetAllAccessLevels()))
        Assert.Equal("Boss", C(Function(s) s.GetAccessLevel(id)).Single().Description)
        Assert.Equal(1L, C(Function(s) s.DeleteAccessLevel(id)))
    End Sub

    <Fact>
    Sub Screens()
        Dim u As New BLSHLOK_UI With {.ClientId = 1, .UIType = BLSHLOK_UI.UI_Type.Mobile, .Name = "Map"}
        Dim id = C(Function(s) s.InsertSHLOK_UI(u, k))
        ' A second screen with the same values returns 0.
        Assert.Equal(0L, C(Function(s) s.InsertSHLOK_UI(u, k)))
        Assert.Single(C(Function(s) s.GetAllSHLOK_UI(1, BLSHLOK_UI.UI_Type.Mobile)))
        Dim g As New BL_SHLOK_UI_AccessLevels With {.IdShlok_UI = id, .GroupId = 2}
        g.Id = C(Function(s) s.InsertSHLOK_UI_AccessLevels(g, k))
        g.CanEdit = True
        C(Function(s) s.UpdateSHLOK_UI_AccessLevels(g, k))
        Assert.True(C(Function(s) s.GetSHLOK_UI_AccessLevel(id, 2)).CanEdit)
        ' Each delete returns 1, so the sum is 2.
        Assert.Equal(2L, C(Function(s) s.DeleteSHLOK_UI_AccessLevels(g.Id) + s.DeleteSHLOK_UI(id)))
    End Sub

    <Fact>
    Sub Projects()
        ' Project 5 has group object 10 with child 11. Inspector 8 has an open schedule on 11, and
        ' inspector 9 a completed one.
        PI.Data.DataHelper.Execute("INSERT INTO Entity (entityId, entityName, naturezaId) VALUES (5, 'P', 3);
            INSERT INTO Establishment (establishmentId, entityId, parentId) VALUES (10, 5, NULL), (11, 5, 10);
            INSERT INTO Schedule (establishmentId, inspectorId, status) VALUES (11, 8, 'Open'), (11, 9, 'Completed')")
        Assert.Equal("P", C(Function(s) s.GetProjectName(8)).Single().entityName)
        ' Inspector 8's schedule on object 11 leads up to group object 10 and back down to 11.
        Assert.Equal(10L, C(Function(s) s.GetGroupObjectName(5, 8)).Single().establishmentId)
        Assert.Equal(11L, C(Function(s) s.GetObjectName(5, 10, 8)).Single().establishmentId)
        Assert.Single(C(Function(s) s.GetServiceName(10, 8, 5)))
        Assert.Equal(3L, C(Function(s) s.GetNature(5)))
        ' Inspector 9's only schedule is Completed, and the filter returns nothing for it.
        Assert.Empty(C(Function(s) s.GetProjectObjectsFilter(5, 9)))
    End Sub

    <Fact>
    Sub Zones()
        Dim z = C(Function(s) s.AddZona())
        z.AgendamentorId = 20
        Assert.True(C(Function(s) s.InsertZona({z}.ToList())))
        z = C(Function(s) s.GetZonaName(20)).Single()
        ' After a delete with 21 the zone can be inserted again, but after one with 20 it cannot.
        C(Function(s) s.DeleteZona(z.ZonaId, 21))
        Assert.True(C(Function(s) s.InsertZona({z}.ToList())))
        C(Function(s) s.DeleteZona(z.ZonaId, 20))
        Assert.False(C(Function(s) s.InsertZona({z}.ToList())))
    End Sub

    <Fact>
    Sub ClientTypes()
        Dim t As New BLClientType With {.Description = "Retail"}
        Dim id = C(Function(s) s.InsertClientTypesData(t, k))
        Assert.Equal(1, C(Function(s) s.CheckDuplicationForClientType("Retail", 0)))
        C(Function(s) s.InsertClientTypes(New BLClientType With {.Description = "Bank"}))
        ' Ordered by Description, 'Bank' precedes 'Retail', so the single expected row is
        ' 'Retail', with n = 2.
        Assert.Equal("Retail", C(Function(s) s.GetPagingClientType(2, 1, n, "", "Description")).Single().Description)
        Assert.Equal(2, n)
        ' 'tai' matches only 'Retail'.
        Assert.Single(C(Function(s) s.FilterClientType("tai")))
        Assert.Equal("RecordDeletedSuccessfully", C(Function(s) s.DeleteClientTypes(id)))
    End Sub

    <Fact>
    Sub Coverages()
        Dim v As New BLCoverage With {.Description = "Fire"}
        v.CoverageId = C(Function(s) s.InsertCoverages(v))
        Assert.Equal("RecordDeletedSuccessfully", C(Function(s) s.DeleteCoverages(v.CoverageId)))
        ' A second delete of the same ID reports RecordNotFound.
        Assert.Equal("RecordNotFound", C(Function(s) s.DeleteCoverages(v.CoverageId)))
    End Sub

    <Fact>
    Sub Products()
        Dim p As New BLPIServiceTypes With {.ClientId = 1, .Description = "Gas"}
        p.PIServiceTypesId = C(Function(s) s.InsertPIServcieTypes(p))
        Assert.Equal(1, C(Function(s) s.CheckDuplicationForPIServcieTypes("Gas", 0, k)))
        Dim e As New PI.Entity.BLPIServiceTypes With {.ClientId = 1, .Description = "Oil", .MenuImage = "e"}
        e.PIServiceTypesId = C(Function(s) s.InsertPIServcieTypes(e, True))
        e.MenuImage = "x"
        ' The save with False leaves the stored MenuImage at 'e'.
        C(Function(s) s.InsertPIServcieTypes(e, False))
        Assert.Equal("e", C(Function(s) s.GetPIServcieType(1, e.PIServiceTypesId)).Single().MenuImage)
        ' The overload taking a client ID returns a tuple whose Item1 reports 1 match for 'Oil'.
        Assert.Equal(1, C(Function(s) s.CheckDuplicationForPIServcieTypes(1, "Oil", 0, k)).Item1)
        Assert.Equal("Oil", C(Function(s) s.GetPagingPIServiceType(2, 1, n, "")).Single().Description)
        Assert.Equal(2, n)
        Assert.Equal("RecordDeletedSuccessfully", C(Function(s) s.DeletePIServcieTypes(p.PIServiceTypesId)))
    End Sub
End Class
