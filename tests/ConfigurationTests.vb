Imports PI.Business

Public Class ConfigurationTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' k receives a message key and f the name of the field it concerns, as in RecordAlreadyExists
    ''' and Description; n receives the total row count.
    ''' </summary>
    Private k, f As String, n As Integer

    Private Function C(Of T)(operation As Func(Of IConfiguration, T)) As T
        Return harness.Call(operation)
    End Function

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Public Sub Currencies()
        Dim eur = C(Function(s) s.InsertCurrency(New BLCurrency With {.Code = "EUR", .Description = "Euro"}, k))
        C(Function(s) s.InsertCurrency(New BLCurrency With {.Code = "USD", .Description = "Dollar"}, k))
        ' One row per page sorted by Code descending puts USD first, while n still counts both
        ' currencies.
        Assert.Equal("USD", C(Function(s) s.GetPagingCurrency(1, 1, n, "", "Code DESC"))(0).Code)
        Assert.Equal(2, n)
        ' Moving EUR onto the code USD already uses is refused with 0 and the key
        ' RecordAlreadyExists.
        Assert.Equal(0L, C(Function(s) s.UpdateCurrency(New BLCurrency With {.CurrencyId = eur, .Code = "USD"}, k)))
        Assert.Equal("RecordAlreadyExists", k)
        C(Function(s) s.UpdateCurrency(New BLCurrency With {.CurrencyId = eur, .Code = "EUR", .Description = "Euros"}, k))
        Assert.Equal("Euros", C(Function(s) s.GetCurrencyByID(eur))(0).Description)
        Assert.Equal(1L, C(Function(s) s.DeleteCurrency(eur)))
        ' A deleted id yields an empty list rather than Nothing.
        Assert.Empty(C(Function(s) s.GetCurrencyByID(eur)))
        Dim id = C(Function(s) s.InsertRequestType(New BLRequestType With {.Description = "Audit"}, k))
        Assert.Equal("Audit", C(Function(s) s.GetRequestTypeByID(id))(0).Description)
    End Sub

    <Fact>
    Public Sub EconomicActivities()
        Dim a As New BLEcnomicActivities With {.Code = "561", .Description = "Food"}
        C(Function(s) s.InsertEcnomicActivities(a))
        ' This insert returns a string, and repeating the same code and description gives the key
        ' instead of an id.
        Assert.Equal("RecordAlreadyExists", C(Function(s) s.InsertEcnomicActivities(a)))
        C(Function(s) s.InsertEcnomicActivities(New BLEcnomicActivities With {.Code = "471", .Description = "Retail"}))
        Dim id = C(Function(s) s.GetAllEcnomicActivities("", 1, 5, n)).Single().EcnomicActivitiesId
        Assert.Equal(2, n)
        Dim r As New BLEACReferenceValue With {.EcnomicActivitiesId = id, .Description = "Meals", .ReferenceValue = 2.5D}
        C(Function(s) s.InsertEACReferenceValue(r, k))
        Assert.Equal(0L, C(Function(s) s.InsertEACReferenceValue(r, k)))
        ' The filter text matches the description Meals.
        Assert.Equal(2.5D, C(Function(s) s.GetAllFilterData("eal"))(0).ReferenceValue)
    End Sub

    <Fact>
    Public Sub RiskFactors()
        ' Only the first scale carries a value.
        Dim scales = {New BLRiskFactor With {.ScaleId = 1, .ScaleValue = "Low"}, New BLRiskFactor With {.ScaleId = 2}}.ToList()
        Dim id = C(Function(s) s.InsertRiskFactor(New BLRiskFactor With {.Code = 7, .Description = "Fire"}, scales))
        ' Fire already exists under code 7, so checking it against code 8 reports 1.
        Assert.Equal(1L, C(Function(s) s.CheckDuplicationRisk(8, "Fire")))
        ' The second argument names the existing code: 9 matches no risk factor and gives 0, while
        ' 7 renames it to 8 and leaves only the Low scale.
        Assert.Equal(0L, C(Function(s) s.UpdateRiskFactor(New BLRiskFactor, 9, scales)))
        C(Function(s) s.UpdateRiskFactor(New BLRiskFactor With {.Code = 8}, 7, scales.Take(1).ToList()))
        Assert.Equal({"Low"}, C(Function(s) s.GetAllRiskScaleValue(id)).Select(Function(x) x.ScaleValue))
        ' Deletion goes by the new code 8.
        Assert.Equal(1L, C(Function(s) s.DeleteRisk(8)))
    End Sub

    <Fact>
    Public Sub Equipment()
        Dim t As New BLEquipmentType With {.Code = "EXT"}
        t.EquipmentTypeId = C(Function(s) s.SaveORUpdateEquipmentType(t))
        ' A second type with the same code EXT is refused with 0.
        Assert.Equal(0, C(Function(s) s.SaveORUpdateEquipmentType(New BLEquipmentType With {.Code = "EXT"})))
        Dim id = C(Function(s) s.SaveORUpdateEquipment(New BLEquipment With {.EquipmentTypeId = t.EquipmentTypeId}))
        Assert.Equal(t.EquipmentTypeId, C(Function(s) s.GetEquipmentById(id)).EquipmentTypeId)
        C(Function(s) s.SaveORUpdateEquipmentHistory(New BLEquipmentHistory With {.EquipmentId = id}))
        Assert.Equal("RecordDeletedSuccessfully", C(Function(s) s.DeleteEquipmentHistory(id)))
    End Sub

    <Fact>
    Public Sub PassCutoffs()
        Dim p As New BLPassCutoffConfiguration With {.ClientId = 1, .id_product = 3, .Description = "Pass", .Cutoff = 70}
        Dim id = C(Function(s) s.InsertPassCutoffConfiguration(p, k, f))
        ' Same client, product and description: refused, with k and f naming the duplicate field.
        Assert.Equal(0L, C(Function(s) s.InsertPassCutoffConfiguration(p, k, f)))
        Assert.Equal("RecordAlreadyExists Description", k & " " & f)
        ' With another client and product the same description saves, and paging for client 1
        ' still returns only the first entry.
        p.ClientId = 2 : p.id_product = 4
        C(Function(s) s.InsertPassCutoffConfiguration(p, k, f))
        Assert.Equal(id, C(Function(s) s.GetPagingPassCutoffConfiguration(1, 1, 5, n, "as")).Single().PassCutoffConfigurationId)
    End Sub

    <Fact>
    Public Sub Naturezas()
        Dim x As New BLNatureza With {.Description = "Retail"}
        Dim id = C(Function(s) s.SaveORUpdateNatureza(x))
        ' Saving the same Natureza again gives 0.
        Assert.Equal(0L, C(Function(s) s.SaveORUpdateNatureza(x)))
        Assert.Equal("Retail", C(Function(s) s.GetNaturezaById(id)).Description)
        Assert.Equal("RecordDeletedSuccessfully", C(Function(s) s.DeleteNatureza(id)))
    End Sub

    <Fact>
    Public Sub EntityTypes()
        Dim e As New BLEntityType With {.EntityType = "C", .Description = "Client"}
        e.EntityTypeId = C(Function(s) s.InsertEntityTypes(e, k, f))
        ' This insert returns the id as text, so a duplicate type code yields the string 0.
        Assert.Equal("0", C(Function(s) s.InsertEntityTypes(New BLEntityType With {.EntityType = "C"}, k, f)))
        Assert.Equal("RecordAlreadyExists EntityType", k & " " & f)
        e.EntityType = "S"
        C(Function(s) s.UpdateEntityTypes(e, k, f))
        ' After the code changes to S, lookup by the Char S finds the renamed type.
        Assert.Equal("Client", C(Function(s) s.GetByEntityTypes("S"c))(0).Description)
        Assert.Equal("RecordDeletedSuccessfully", C(Function(s) s.DeletesEntityTypes(e.EntityTypeId)))
    End Sub
End Class
