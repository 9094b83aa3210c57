Namespace TELTATRA.Business
    ''' A checklist (service type) belongs to a product (PIServiceTypeId) and takes Carga hours.
    Partial Public Class BLServiceTypes
        ''' <summary>
        ''' Product the checklist belongs to. The ifnull(PIServiceTypeId, 0) tests below treat NULL
        ''' and 0 alike as no product.
        ''' </summary>
        Property PIServiceTypeId As Long
        ''' <summary>
        ''' Hours the checklist takes. GetCarga sums this value over the rows that share one
        ''' checklistId.
        ''' </summary>
        Property Carga As Decimal

        ''' <summary>
        ''' Shared query behind the lookups. condition is pasted into the WHERE clause as SQL text,
        ''' the values fill its ? marks in order, and the result is ordered by checklistName.
        ''' </summary>
        Private Shared Function Checklists(condition As String, ParamArray values As Object()) As List(Of BLServiceTypes)
            Return DataHelper.Query(Of BLServiceTypes)("SELECT * FROM Checklist WHERE " & condition & " ORDER BY checklistName", values)
        End Function

        Shared Function GetAllServiceTypes() As List(Of BLServiceTypes)
            ' The condition "1" is always true, so every checklist comes back.
            Return Checklists("1")
        End Function

        Shared Function InsertServiceTypes(serviceTypeEntity As BLServiceTypes) As String
            ' The save stops if another checklist of the same product already has this name. The
            ' row's own checklistId is excluded, so re-saving a row does not clash with itself.
            If CheckDuplicationForServiceTypes(serviceTypeEntity.checklistName, serviceTypeEntity.PIServiceTypeId, serviceTypeEntity.checklistId) > 0 Then Return "RecordAlreadyExists"
            ' A Save result of 0 is reported as RecordNotFound.
            Return If(DataHelper.Save("Checklist", serviceTypeEntity) = 0, "RecordNotFound", "RecordSavedSuccessfully")
        End Function

        Shared Function UpdateServiceTypes(serviceTypeEntity As BLServiceTypes) As String
            ' Updates take the same path as inserts: the same duplicate check, then
            ' DataHelper.Save.
            Return InsertServiceTypes(serviceTypeEntity)
        End Function

        ''' The product pIServiceID gets exactly the listed checklists.
        Shared Function UpdateServices_PIServiceTypeId(entity As List(Of BLServiceTypes), pIServiceID As Integer) As String
            ' Every checklist is detached first and the listed ones are attached after, so the
            ' list becomes the whole set. In the reverse order the clear would undo the
            ' attachments, and an empty list leaves the product with none.
            DataHelper.Execute("UPDATE Checklist SET PIServiceTypeId = NULL WHERE PIServiceTypeId = ?", pIServiceID)
            entity.ForEach(Sub(checklist) DataHelper.Execute("UPDATE Checklist SET PIServiceTypeId = ? WHERE checklistId = ?", pIServiceID, checklist.checklistId))
            Return "RecordSavedSuccessfully"
        End Function

        Shared Function GetServiceType(serviceTypeID As Long) As List(Of BLServiceTypes)
            Return Checklists("checklistId = ?", serviceTypeID)
        End Function

        ''' The product's checklists and those of no product (unchecked).
        Shared Function GetPI_ServiceTypeWithUncheckedValueId(PIServiceTypeId As Long) As List(Of BLServiceTypes)
            ' Example: PIServiceTypeId 5 matches rows whose product is 5, 0 or NULL; passing 0
            ' returns only the unassigned ones.
            Return Checklists("ifnull(PIServiceTypeId, 0) IN (0, ?)", PIServiceTypeId)
        End Function

        Shared Function GetPIServicebyServiceId(piserviceTypeId As Long) As List(Of BLServiceTypes)
            Return Checklists("PIServiceTypeId = ?", piserviceTypeId)
        End Function

        Shared Function DeleteServiceType(serviceTypeID As Long) As String
            Return If(DataHelper.Execute("DELETE FROM Checklist WHERE checklistId = ?", serviceTypeID) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function

        Shared Function CheckDuplicationForServiceTypes(desServiceType As String, serviceTypeId As Integer) As Integer
            ' Counts other checklists of that name across all products, excluding the given id so
            ' an existing row can keep its own name.
            Return Checklists("checklistName = ? AND checklistId <> ?", desServiceType, serviceTypeId).Count
        End Function

        Shared Function CheckDuplicationForServiceTypes(desServiceType As String, PIServiceTypeId As Integer, serviceTypeId As Integer) As Integer
            ' Like the two-argument form, but only within one product, where a NULL product counts
            ' as 0.
            Return Checklists("checklistName = ? AND ifnull(PIServiceTypeId, 0) = ? AND checklistId <> ?", desServiceType, PIServiceTypeId, serviceTypeId).Count
        End Function

        Shared Function GetCarga(serviceTypeid As Long) As Decimal
            ' Sums over the rows with that checklistId; if there are none, the sum is 0.
            Return GetServiceType(serviceTypeid).Sum(Function(checklist) checklist.Carga)
        End Function

        Function GetCargaByExecutionId(ScheduleId As Long) As Decimal
            ' Reads the schedule's checklistId; where the scalar is Nothing, the id falls back to
            ' 0 before it reaches GetCarga.
            Return GetCarga(CLng(If(DataHelper.Scalar("SELECT checklistId FROM Schedule WHERE scheduleId = ?", ScheduleId), 0)))
        End Function

        Shared Function GetMaxServiceId() As Long
            Return CLng(If(DataHelper.Scalar("SELECT max(checklistId) FROM Checklist"), 0))
        End Function

        Shared Function GetServiceTypeForObject(pObjectId As Long) As List(Of BLServiceTypes)
            ' Returns the checklists the object has in ProjectServices, whose ServiceId column is
            ' compared with checklistId.
            Return Checklists("checklistId IN (SELECT ServiceId FROM ProjectServices WHERE ProjectObjectId = ?)", pObjectId)
        End Function
    End Class
End Namespace
