Namespace TELTATRA.Business
    ''' <summary>
    ''' Holds one attribute together with its value, if any, for one project object.
    ''' </summary>
    Public Class BLProjectObjectAttributes
        Inherits ConfigRecord(Of BLProjectObjectAttributes)
        Property ProjectObjectAttributesId As Long
        Property ProjectObjectId As Long
        Property ObjectAttributeId As Long
        Property Description As String
        Property Value As String

        ''' Every attribute, with the values of the objects selected.
        Private Shared Function WithValues(objects As String, ParamArray values As Object()) As List(Of BLProjectObjectAttributes)
            ' The objects condition sits in the join's ON clause, not in a WHERE, so each
            ' attribute appears at least once. An attribute with no matching value gives one row
            ' with null value columns. An attribute with values on two matching objects gives two
            ' rows. The condition text is joined into the SQL, and values fill its placeholders.
            Return DataHelper.Query(Of BLProjectObjectAttributes)("SELECT a.*, ProjectObjectAttributesId, ProjectObjectId, Value FROM ObjectAttribute a LEFT JOIN ProjectObjectAttributes v ON v.ObjectAttributeId = a.ObjectAttributeId AND ProjectObjectId " & objects, values)
        End Function

        Shared Function GetGOAttributesAndValues() As List(Of BLProjectObjectAttributes)
            ' No project filter is applied, so this matches the values of every object that is a
            ' parent in Establishment.
            Return WithValues("IN (SELECT parentId FROM Establishment)")
        End Function

        Shared Function GetAttributeValues(id As Integer) As List(Of BLProjectObjectAttributes)
            ' Returns every attribute, with object id's value where it has one.
            Return WithValues("= ?", id)
        End Function

        Friend Shared Sub Remove(id As Long, attributeId As Long)
            DeleteWhere("ProjectObjectId = ? AND ObjectAttributeId = ?", id, attributeId)
        End Sub

        ''' <summary>
        ''' Nothing is treated as an empty list. Each item's existing row for that object and
        ''' attribute is deleted before the insert, so an item replaces the stored value. If two
        ''' items share an attribute, the second deletes the first's row and the last one wins. The
        ''' items themselves are changed: ProjectObjectId is set and the id is zeroed. This lets the
        ''' same list be saved again for another object.
        ''' </summary>
        Friend Shared Sub SaveValues(id As Long, values As IEnumerable(Of BLProjectObjectAttributes))
            For Each attributeValue In If(values, {})
                Remove(id, attributeValue.ObjectAttributeId)
                attributeValue.ProjectObjectId = id : attributeValue.ProjectObjectAttributesId = 0
                DataHelper.Insert("ProjectObjectAttributes", attributeValue)
            Next
        End Sub
    End Class

    Public Class BLProjectOutrosElements
        Inherits ConfigRecord(Of BLProjectOutrosElements)
        Property ProjectOutrosElementsId As Long
        Property ProjectObjectId As Long
        Property Description As String

        Shared Function GetProjectOutrosElements(id As Integer) As List(Of BLProjectOutrosElements)
            Return Rows("ProjectObjectId = ?", id)
        End Function

        Shared Function UpdateProjectOutrosElements(element As BLProjectOutrosElements) As Integer
            ' Passes SaveRecord the CountOthers result for rows with the same ProjectObjectId,
            ' keyed on this element's own id.
            Return SaveRecord(element, CountOthers(element.ProjectOutrosElementsId, "ProjectObjectId = ?", element.ProjectObjectId), Nothing)
        End Function
    End Class

    Partial Public Class BLProjectServices
        Inherits ConfigRecord(Of BLProjectServices)
        Property ProjectServicesId As Long
        Property ProjectObjectId As Long
        Property ServiceId As Long
        Property IsRelatorio As Boolean

        Friend Shared Sub Add(id As Long, service As Long, relatorio As Boolean)
            ' InsertUnless gets the object-and-service condition, the same pair that Duplicate
            ' checks.
            InsertUnless(New BLProjectServices With {.ProjectObjectId = id, .ServiceId = service, .IsRelatorio = relatorio}, "ProjectObjectId = ? AND ServiceId = ?", id, service)
        End Sub

        Friend Shared Sub Remove(id As Long, service As Long)
            DeleteWhere("ProjectObjectId = ? AND ServiceId = ?", id, service)
        End Sub

        Property Carga As Decimal
        Property checklistName As String

        ''' <summary>
        ''' Callers must bind ServiceId first and ProjectObjectId second.
        ''' </summary>
        Private Const Duplicate = "ServiceId = ? AND ProjectObjectId = ?"

        Private Shared Function Named(condition As String, ParamArray values As Object()) As List(Of BLProjectServices)
            ' The inner join on Checklist fills checklistName and drops any service whose
            ' ServiceId has no checklist row. The condition is joined into the SQL text.
            Return DataHelper.Query(Of BLProjectServices)("SELECT s.*, checklistName FROM ProjectServices s JOIN Checklist ON checklistId = ServiceId WHERE " & condition, values)
        End Function

        Shared Function InsertProjectServices(projectService As BLProjectServices) As String
            Return SaveMessage(projectService, CountOthers(projectService.ProjectServicesId, Duplicate, projectService.ServiceId, projectService.ProjectObjectId))
        End Function

        Shared Function CheckDuplicationForProjectServiceType(pServiceId As Integer, pProjectObjectId As Integer) As Integer
            ' Counts every matching row, including the record being edited, unlike the CountOthers
            ' check in InsertProjectServices.
            Return Rows(Duplicate, pServiceId, pProjectObjectId).Count
        End Function

        Shared Function GetProjectServicesTypePI(pProjectObjectId As Integer) As List(Of BLProjectServices)
            Return Named("ProjectObjectId = ?", pProjectObjectId)
        End Function

        ''' The products of the object's services.
        Shared Function GetProjectServicesType(pProjectObjectId As Integer) As List(Of BLPIServiceTypes)
            ' IN removes repeats, so a product appears once even when several of the object's
            ' checklists point to it.
            Return DataHelper.Query(Of BLPIServiceTypes)("SELECT * FROM PIServiceTypes WHERE PIServiceTypesId IN (SELECT PIServiceTypeId FROM Checklist JOIN ProjectServices ON ServiceId = checklistId WHERE ProjectObjectId = ?)", pProjectObjectId)
        End Function

        Shared Function GetProjectServices(pProjectObjectId As Integer) As List(Of BLProjectServices)
            ' Unlike GetProjectServicesTypePI, this uses Rows rather than Named, so there is no
            ' checklist join: services without a checklist stay in.
            Return Rows("ProjectObjectId = ?", pProjectObjectId)
        End Function

        Shared Function GetAllProjectServices(projectIds As List(Of Integer)) As List(Of BLProjectServices)
            ' BLEmployeeBasics.Ids builds the single parameter that json_each expands into the set
            ' of project ids.
            Return Named("ProjectObjectId IN (SELECT establishmentId FROM Establishment WHERE entityId IN (SELECT value FROM json_each(?)))", BLEmployeeBasics.Ids(projectIds))
        End Function

        Shared Function GetTechnicoWiseService(projectId As Integer, technicoId As Integer) As List(Of BLProjectServices)
            Return Named("ProjectObjectId IN (SELECT establishmentId FROM Establishment WHERE entityId = ? AND establishmentId" & BLProjectObjects.Inspected & ")", projectId, technicoId)
        End Function

        Shared Function GetProjectServiceDetails(projectServiceId As Integer) As BLProjectServices
            ' Returns Nothing when the id is unknown or its ServiceId has no checklist.
            Return Named("ProjectServicesId = ?", projectServiceId).FirstOrDefault()
        End Function

        Shared Function InsertAllProjectServices(projectServices As List(Of BLProjectServices)) As Long
            ' Sums whatever InsertUnless returns for each item, checking each pair against the
            ' rows already stored.
            Return projectServices.Sum(Function(projectService) InsertUnless(projectService, Duplicate, projectService.ServiceId, projectService.ProjectObjectId))
        End Function

        ''' Whether the project has all these checklists.
        Shared Function GetAllProjectServciesTypePI(projectServiceTypes As List(Of Integer), projectIdPI As Integer) As Boolean
            ' projectIdPI is used as a project id, so this covers every object of the project.
            ' Intersect yields distinct values, so requested types {3, 3, 5} against services {3,
            ' 5, 7} gives {3, 5}: a count of 2 equals 2 distinct, so the result is True. An empty
            ' request gives 0 = 0, so the result is True.
            Return GetAllProjectServices({projectIdPI}.ToList()).Select(Function(projectService) CInt(projectService.ServiceId)).Intersect(projectServiceTypes).Count() = projectServiceTypes.Distinct().Count()
        End Function

        ''' pServiceId (where not 0) changes the checklist.
        Shared Function UpdateProjectServices(projectServiceId As Integer, pCarga As Integer, pIsRelatorio As Boolean, pServiceId As Integer) As Long
            ' nullif turns a pServiceId of 0 into NULL, and coalesce then keeps the stored
            ' ServiceId. Carga and IsRelatorio are always overwritten.
            Return DataHelper.Execute("UPDATE ProjectServices SET Carga = ?, IsRelatorio = ?, ServiceId = coalesce(nullif(?, 0), ServiceId) WHERE ProjectServicesId = ?", pCarga, pIsRelatorio, pServiceId, projectServiceId)
        End Function
    End Class

    ''' One value a coverage and object.
    Public Class BLCoverageValues
        Inherits ConfigRecord(Of BLCoverageValues)
        Property CoverageValuesId As Long
        Property ProjectObjectId As Long
        Property CoverageId As Long
        Property Value As String

        Shared Function GetCoverageValues(id As Integer) As List(Of BLCoverageValues)
            Return Rows("ProjectObjectId = ?", id)
        End Function

        Shared Function InsertCoverageValues(coverageValues As List(Of BLCoverageValues)) As Boolean
            ' FindAll calls SaveRecord on every item, with no stop at the first failure. The
            ' result is True only when each item returned more than 0. An empty list gives True.
            ' The pair ProjectObjectId and CoverageId forms the key checked by CountOthers.
            Return coverageValues.FindAll(Function(v) SaveRecord(v, CountOthers(v.CoverageValuesId, "ProjectObjectId = ? AND CoverageId = ?", v.ProjectObjectId, v.CoverageId), Nothing) > 0).Count = coverageValues.Count
        End Function

        Shared Function DeleteCoverageValue(id As Long) As Long
            Return DeleteRows(id)
        End Function
    End Class
End Namespace
