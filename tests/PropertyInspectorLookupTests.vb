''' <summary>
''' Tests lookup masters through IPropertyInspector: report types, TRICEA codes, client profiles,
''' typologies, general types, economic activities and address types. Each test compresses the full
''' lifecycle into one array compared in call order. That lifecycle is insert, duplicate insert,
''' paging with its total in n, duplicate checks, update, reading by id, filtering, delete and a
''' final count. Message-key results mix with numeric ones, so each expected literal mirrors the
''' type its method returns.
''' </summary>
Public Class PropertyInspectorLookupTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    Private n As Integer
    Const Saved = "RecordSavedSuccessfully", Deleted = "RecordDeletedSuccessfully", Exists = "RecordAlreadyExists"

    Sub Run(test As Action(Of IPropertyInspector))
        harness.Call(Of IPropertyInspector, Object)(Function(s) test.DynamicInvoke(s))
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub ReportTypesAndTRICEA()
        PI.Data.DataHelper.Execute("INSERT INTO RelatorioType (Description) VALUES ('b'), ('a')")
        Run(Sub(s)
            Dim t As New BLCodeTRICEA With {.Code = "T1", .Description = "X"}
            ' The code check for "T1" excluding id 1 returns 0. The description check for "X" with
            ' id 0 returns 1. After the update, row 1 holds the code "T2".
            Assert.Equal({"a", Saved, Exists, 1, 1, 0, 1, Saved, "T2", Deleted, 0}, {s.GetAllRelatorioTypes()(0).Description, s.InsertCodeTRICEA(t), s.InsertCodeTRICEA(t), s.GetPagingCodeTRICEA(1, 5, n, "X").Count, n, s.CheckDuplicationForCodeTRICEACode("T1", 1), s.CheckDuplicationForCodeTRICEA("X", 0), s.UpdateCodeTRICEA(New BLCodeTRICEA With {.CodeTRICEAId = 1, .Code = "T2"}), s.GetCodeTRICEA(1)(0).Code, s.DeleteCodeTRICEA(1), s.GetAllCodeTRICEA().Count})
        End Sub)
    End Sub

    <Fact>
    Sub ClientProfiles()
        Run(Sub(s)
            Dim p As New BLPerfilofClients With {.Description = "G"}
            ' After the rename, the profile reads "S" and the filter "S" matches once. The list is
            ' empty after the delete.
            Assert.Equal({Saved, Exists, 1, 1, 1, Saved, "S", 1, Deleted, 0}, {s.InsertPerfilofClients(p), s.InsertPerfilofClients(p), s.GetPagingPerfilOfClients(1, 5, n, "G").Count, n, s.CheckDuplicationForPerfilofClients("G", 0), s.UpdatePerfilofClients(New BLPerfilofClients With {.PerfilofClientsId = 1, .Description = "S"}), s.GetPerfilOfClient(1)(0).Description, s.FilteredPerfilofClients("S").Count, s.DeletePerfilofClients(1), s.GetAllPerfilOfClients().Count})
        End Sub)
    End Sub

    <Fact>
    Sub Typologies()
        Run(Sub(s)
            Dim t As New BLTypologia With {.Description = "T"}
            ' Updating the unknown id 9 returns RecordNotFound.
            Assert.Equal({Saved, 1, 1, "T", 0, 1, "RecordNotFound", Deleted, 0}, {s.InsertTypologia(t), s.GetPagingTypologias(1, 5, n, "").Count, n, s.GetTypologia(1)(0).Description, s.CheckDuplicationForTypologia("T", 1), s.FilterTypologia("T").Count, s.UpdateTypologia(New BLTypologia With {.TypologiaId = 9}), s.DeleteTypologia(1), s.GetAllTypologias().Count})
        End Sub)
    End Sub

    <Fact>
    Sub Types()
        Run(Sub(s)
            ' "a" is listed first by GetAllTypes, and its id is 2. Renaming row 1 to "a" clashes
            ' with row 2 and returns RecordAlreadyExists. After the delete, GetTypes(1) returns
            ' Nothing.
            Assert.Equal({Saved, Saved, "a", 2L, "a", 2, "b", 1, 1, Exists, Deleted, True}, {s.InsertTypes(New BLTypes With {.Description = "b"}), s.InsertTypes(New BLTypes With {.Description = "a"}), s.GetAllTypes()(0).Description, s.GetTypesInfo()(1).TypesId, s.GetPagingTypes(2, 1, n, "", "Description DESC")(0).Description, n, s.GetTypes(1).Description, s.CheckDuplicationForType("a", 1), s.FilterType("b").Count, s.UpdateTypes(New BLTypes With {.TypesId = 1, .Description = "a"}), s.DeletesTypes(1), s.GetTypes(1) Is Nothing})
        End Sub)
    End Sub

    <Fact>
    Sub EconomicActivities()
        Run(Sub(s)
            Dim a As New BLEconomicActivity With {.Description = "R"}
            ' Economic-activity writes return numbers, not message keys: 1 for success and 0 for
            ' the repeated insert.
            Assert.Equal({1L, 0L, 1L, 1L, "T", 1, 1L, 0}, {s.InsertEconomicActivity(a), s.InsertEconomicActivity(a), s.CheckDuplicationEconomic(0, "R"), s.UpdateEconomicActivity(New BLEconomicActivity With {.EconomicActivityId = 1, .Description = "T"}), s.GetEconomicActivity(1)(0).Description, s.FilterEconomicActivity("T").Count, s.DeleteEconomicActivity(1), s.GetAllEconomicActivity().Count})
        End Sub)
    End Sub

    <Fact>
    Sub AddressTypes()
        Run(Sub(s)
            Dim a As New BLPIAddressType With {.Description = "H"}
            ' The insert returns the new id, which is stored so the following update renames that
            ' same row.
            a.PIAddressTypeId = s.InsertPiAddressType(a) : a.Description = "W"
            ' The second delete of row 1 returns RecordNotFound, and no address types remain.
            Assert.Equal({1L, "W", Deleted, "RecordNotFound", 0}, {s.UpdatePIAddressType(a), s.GetPIAddressType(1)(0).Description, s.DeletePIAddressType(1), s.DeletePIAddressType(1), s.GetAllPIAddressType().Count})
        End Sub)
    End Sub
End Class
