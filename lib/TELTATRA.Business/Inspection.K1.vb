Namespace TELTATRA.Business
    Partial Public Class Inspection
        ''' The inspection with its project (entity) and object; empty where there is none.
        Function GetInspectionDetails(scheduleId As Long) As List(Of BLInspectionData)
            Return DataHelper.Query(Of BLInspectionData)("SELECT s.scheduleId AS dbScheduleID, s.clientId AS dbClientID, s.verticalId AS dbVerticalID, n.entityId AS dbProjectId, n.entityId AS dbEntityID, entityCode AS dbProjectCode, entityName AS dbEntityName, n.NIF AS dbNIF, " &
                "establishmentId AS dbProjectObjectId, establishmentId AS dbObjectID, establishmentName AS dbObjectName, o.address AS dbAddress, o.postalCode AS dbPostalCode, ifnull(o.email, n.email) AS dbEmail, scheduleCode AS dbScheduleCode, checklistId AS dbChecklistID, " &
                "productId AS dbProductID, inspectorId AS dbTechnicalAssignedID, scheduleDate AS dbScheduleDate, startTime AS dbScheduleFromHour, endTime AS dbScheduleToHour, price AS dbPrice, invoiceObjectId AS dbID_Establishment_InvoiceAddress, " &
                "(SELECT min(p.scheduleId) FROM Schedule p WHERE p.establishmentId = s.establishmentId AND p.checklistId = s.checklistId) AS dbProjectServiceId FROM Schedule s LEFT JOIN Establishment o USING (establishmentId) LEFT JOIN Entity n ON n.entityId = o.entityId WHERE s.scheduleId = ?", scheduleId)
        End Function
    End Class
End Namespace
