Namespace TELTATRA.Business
    ''' A checklist.
    Public Class BLServiceTypes
        ''' <summary>
        ''' Key that every query here filters on; ProjectServices.ServiceId and Schedule.checklistId
        ''' are compared with it.
        ''' </summary>
        Property checklistId As Long
        Property checklistName As String
        Property TemplateChecklistId As Long
        Property IsUpdateAvailable As Boolean

        ''' The checklists of the project's services, of the object, service and group object given (each where not 0), inspected by the technician (any where 0).
        Shared Function GetServiceTypesFormObjectService(projectId As Integer, projectObjectId As Integer, projectServiceId As Integer, groupObjectId As Integer, technicoId As Integer) As List(Of BLServiceTypes)
            ' Each "? IN (0, column)" test lets 0 lift that filter, but projectId has no such
            ' escape. technicoId, the fifth value, fills the ? inside the appended
            ' BLProjectObjects.Inspected fragment, so the values must follow the order of the
            ' marks.
            Return Checklists("checklistId IN (SELECT ServiceId FROM ProjectServices JOIN Establishment ON establishmentId = ProjectObjectId WHERE entityId = ? AND ? IN (0, establishmentId) AND ? IN (0, ProjectServicesId) AND ? IN (0, parentId) AND establishmentId" & BLProjectObjects.Inspected & ")",
                projectId, projectObjectId, projectServiceId, groupObjectId, technicoId)
        End Function

        ''' Those the object lacks.
        Shared Function GetAllServiceTypesForProject(projectObjectId As Integer) As List(Of BLServiceTypes)
            ' The complement of GetServiceTypeForObject: checklists the object has no
            ' ProjectServices row for.
            Return Checklists("checklistId NOT IN (SELECT ServiceId FROM ProjectServices WHERE ProjectObjectId = ?)", projectObjectId)
        End Function

        ''' The object's, of the product (any where 0), that no inspection of it has.
        Shared Function GetUnsechduleService(projectObjectId As Integer, pPIServiceTypeID As Integer) As List(Of BLServiceTypes)
            ' projectObjectId is passed twice, once as ProjectObjectId and once as the schedule's
            ' establishmentId. The IS NOT NULL guard is needed because a single NULL in a NOT IN
            ' list makes the test unknown for every row, and then nothing would be returned.
            Return Checklists("checklistId IN (SELECT ServiceId FROM ProjectServices WHERE ProjectObjectId = ?) AND ? IN (0, PIServiceTypeId) AND checklistId NOT IN (SELECT checklistId FROM Schedule WHERE establishmentId = ? AND checklistId IS NOT NULL)", projectObjectId, pPIServiceTypeID, projectObjectId)
        End Function

        Shared Function GetPagingServiceTypes(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, productId As Long) As List(Of BLServiceTypes)
            ' Forwards with no name filter and no sorting, so only filterCondition and productId
            ' narrow the page.
            Return GetAllChecklistIndex("", pageIndex, pageSize, Nothing, recordCount, filterCondition, productId)
        End Function

        Shared Function GetAllChecklistIndex(filter As String, pageIndex As Integer, pageSize As Integer, jtSorting As String, ByRef recordCount As Integer, filterCondition As String, productId As Long) As List(Of BLServiceTypes)
            ' Both text filters pass through DataHelper.Contains and must each match checklistName
            ' via LIKE. productId 0 lifts the product filter.
            Return DataHelper.Page(Of BLServiceTypes)("SELECT * FROM Checklist WHERE ? IN (0, PIServiceTypeId) AND checklistName LIKE ? AND checklistName LIKE ?", pageIndex, pageSize, recordCount, jtSorting, productId, DataHelper.Contains(filter), DataHelper.Contains(filterCondition))
        End Function

        ''' The product's checklists; productId 0: those of the user's products.
        Function GetChecklistByProductId(userId As Integer, productId As Integer) As List(Of BLServiceTypes)
            ' AND binds tighter than OR, so this reads PIServiceTypeId = productId OR (productId =
            ' 0 AND the product is among the user's). productId is passed twice because there are
            ' two marks.
            Return Checklists("(PIServiceTypeId = ? OR ? = 0 AND PIServiceTypeId IN (SELECT ProductId FROM UserSettingsDetails WHERE UserId = ?))", productId, productId, userId)
        End Function

        ''' The template checklists, open to every client.
        Shared Function GetPublicServiceTypes() As List(Of BLServiceTypes)
            ' The bare column is the whole condition, so rows with IsTemplate 0 or NULL are left
            ' out.
            Return Checklists("IsTemplate")
        End Function
    End Class
End Namespace
