''' <summary>
''' Drives the employee, project-object, coverage and project-document operations of
''' IPropertyInspector through C, which runs one lambda per harness.Call and returns its value. IDs
''' returned by inserts are written back onto the test entities, so later updates and child inserts
''' refer to the saved rows. Repeated inserts are expected to report 0, False or
''' RecordAlreadyExists.
''' </summary>
Public Class PropertyInspectorProjectTests
    Implements IDisposable

    Private ReadOnly harness As New Harness()
    ''' <summary>
    ''' k takes a message key and n a paging total, both written back by the service.
    ''' </summary>
    Private k As String, n As Integer

    Private Function C(Of T)(o As Func(Of IPropertyInspector, T)) As T
        Return harness.Call(o)
    End Function

    Sub Dispose() Implements IDisposable.Dispose
        harness.Dispose()
    End Sub

    <Fact>
    Sub EmployeeAddresses()
        Dim a As New BLEmployeeAddress With {.EmployeeId = 1, .Address = "R"}
        ' The returned ID is stored so the later update addresses this row.
        a.EmployeeAddressId = C(Function(s) s.InsertEmployeeAddress(a))
        Assert.Equal("0RecordSavedSuccessfully", C(Function(s) s.InsertEmployeeAddress(New BLEmployeeAddress With {.EmployeeId = 1}) & s.UpdateEmployeeAddress(a)))
        Assert.Equal("1RecordDeletedSuccessfully", C(Function(s) s.GetEmployeeAddress(1, 5, n, "R").Count & s.DeleteEmployeeAddress(1)))
    End Sub

    <Fact>
    Sub EmployeeRegionsAndServices()
        Assert.Equal("1RecordDeletedSuccessfully", C(Function(s) s.InsertEmployeeRegion({New BLEmployeeRegions With {.EmployeeId = 1}}.ToList()) & s.DeleteEmployeeRegion(1)))
        Dim e As New BLEmployeeServices With {.EmployeeId = 1}
        ' Two identical entries save as 1, and the encoded selector matches one service, so the
        ' product is 1.
        Assert.Equal(1, C(Function(s) s.InsertEmployeeService({e, e}.ToList()) * s.GetMultipleEmployeeServices("WzEsN10=").Count))
        C(Function(s) s.DeleteEmployeeService(1))
        ' Deleting the service leaves a single file in the Notifications folder.
        Assert.Single(Directory.GetFiles(harness.DataDirectory & "/Notifications"))
    End Sub

    <Fact>
    Sub ProjectObjects()
        PI.Data.DataHelper.Execute("INSERT INTO ObjectAttribute VALUES (1, 'F')")
        Dim o As New BLProjectObjects With {.entityId = 5}, a As New BLProjectObjectAttributes With {.ObjectAttributeId = 1, .Value = "3"}
        Dim go = C(Function(s) s.InsertProjectObject({o}.ToList(), {a}.ToList()))
        o.parentId = go : o.establishmentCode = "O"
        Assert.Equal({True, False}, C(Function(s) {s.InsertProjectObjectsEstablishment({o}.ToList()), s.InsertProjectObjectsEstablishment({o}.ToList())}))
        Dim id = C(Function(s) s.GetProjectObjectIdByParentId(go)), z As New List(Of Integer)
        ' Each call returns 1. z serves as the same empty list for all three list arguments.
        Assert.Equal(2, C(Function(s) s.SavePropagate({1}.ToList(), {"4"}.ToList(), go, True, z, z, z, "", "", "") + s.UpdateProjectObjectName(id, "S")))
        ' The propagated '4' lands on the child object, while the group-object attribute keeps
        ' '3'.
        Assert.Equal({"S", "4", "3"}, {C(Function(s) s.GetProjectGO(5, go)).Single().establishmentName, C(Function(s) s.GetAttributeValues(id)).Single().Value, C(Function(s) s.GetGOAttributesAndValues()).Single().Value})
        Dim v = {New BLCoverageValues}.ToList()
        Assert.Equal({True, False}, C(Function(s) {s.InsertCoverageValues(v), s.InsertCoverageValues(v)}))
    End Sub

    <Fact>
    Sub ProjectDocuments()
        PI.Data.DataHelper.Execute("INSERT INTO Establishment (establishmentId, entityId, establishmentName) VALUES (7, 5, 'S')")
        Dim d As New BLProjectDocuments With {.ProjectId = 5, .DocumentName = "P"}
        Dim l = {New BLProjectObjectDocuments With {.ProjectObjectId = 7}}.ToList()
        ' k is read outside C, after the call, so it holds the repeat insert's
        ' RecordAlreadyExists.
        Assert.Equal("RecordSavedSuccessfully0RecordAlreadyExists", C(Function(s) s.InsertAllProjectDocument(d, l) & s.InsertAllProjectDocumentData(d, l, k)) & k)
        Assert.Equal("S", C(Function(s) s.GetValueForLoadingTreeview(s.GetAllProjectDocuments(Nothing, 5)(0).ProjectDocumentsId, 5)).Single().establishmentName)
    End Sub
End Class
