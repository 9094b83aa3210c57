Namespace TELTATRA.Business
    ''' <summary>
    ''' Inspection scheduling: copies an inspection into a re-inspection, reads one inspection with
    ''' its object and entity, and saves an inspection together with any entity and object it still
    ''' needs.
    ''' </summary>
    Public Class Inspection
        ''' A new inspection of the same object, product and checklist; 0 where no inspection has scheduleId.
        Function ScheduleReInspection(scheduleId As Long, creator As Long, technicianId As Long, day As Date, start As Date, finish As Date, price As Decimal, vatPercent As Decimal, requestTypeId As Long, ByRef messageKey As String) As Long
            ' INSERT ... SELECT copies client, vertical, object, checklist, product and code from
            ' the source row and stores the source id as parentScheduleId. The new row takes the
            ' given creator, technician, times, price, VAT and request type, with status
            ' Scheduled. SQLite's changes() is 0 when no source row matched, so the scalar is then
            ' 0 instead of an earlier last_insert_rowid(). The parameter scheduleId is reused to
            ' hold the new id.
            scheduleId = DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, productId, scheduleCode, parentScheduleId, createdBy, inspectorId, scheduleDate, startTime, endTime, price, vatPercent, requestTypeId, status) " &
                "SELECT clientId, verticalId, establishmentId, checklistId, productId, scheduleCode, scheduleId, ?, ?, ?, ?, ?, ?, ?, ?, 'Scheduled' FROM Schedule WHERE scheduleId = ?; SELECT CASE changes() WHEN 0 THEN 0 ELSE last_insert_rowid() END",
                creator, technicianId, day, start, finish, price, vatPercent, requestTypeId, scheduleId)
            ' The message key follows the id: 0 gives RecordNotFound, any new id gives
            ' RecordSavedSuccessfully.
            messageKey = If(scheduleId = 0, "RecordNotFound", "RecordSavedSuccessfully")
            Return scheduleId
        End Function

        ''' The inspection with its project (entity) and object; empty where there is none.
        Function GetInspectionDetails(scheduleId As Long) As List(Of BLInspectionData)
            ' dbProjectId and dbEntityID both take entityId, and dbProjectObjectId and dbObjectID
            ' both take establishmentId. The email falls back from the object to the entity.
            ' dbProjectServiceId is the lowest scheduleId with the same object and checklist,
            ' which may be this inspection itself. The LEFT JOINs keep the inspection even where
            ' its object or entity row is missing.
            Return DataHelper.Query(Of BLInspectionData)("SELECT s.scheduleId AS dbScheduleID, s.clientId AS dbClientID, s.verticalId AS dbVerticalID, n.entityId AS dbProjectId, n.entityId AS dbEntityID, entityCode AS dbProjectCode, entityName AS dbEntityName, n.NIF AS dbNIF, " &
                "establishmentId AS dbProjectObjectId, establishmentId AS dbObjectID, establishmentName AS dbObjectName, o.address AS dbAddress, o.postalCode AS dbPostalCode, ifnull(o.email, n.email) AS dbEmail, scheduleCode AS dbScheduleCode, checklistId AS dbChecklistID, " &
                "productId AS dbProductID, inspectorId AS dbTechnicalAssignedID, scheduleDate AS dbScheduleDate, startTime AS dbScheduleFromHour, endTime AS dbScheduleToHour, price AS dbPrice, invoiceObjectId AS dbID_Establishment_InvoiceAddress, " &
                "(SELECT min(p.scheduleId) FROM Schedule p WHERE p.establishmentId = s.establishmentId AND p.checklistId = s.checklistId) AS dbProjectServiceId FROM Schedule s LEFT JOIN Establishment o USING (establishmentId) LEFT JOIN Entity n ON n.entityId = o.entityId WHERE s.scheduleId = ?", scheduleId)
        End Function

        ''' Inserts the entity and the object where their ids are 0, then saves the inspection (a new one: status Scheduled from the mobile app, else Pending; an empty code becomes its id).
        ''' type gets 1 for a new inspection, 2 for an update. A postal code to validate must be known; a schedule code is unique.
        Function SaveInspectionDetail(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, ByRef type As Integer, Optional isMobile As Boolean = False) As Long
            ' Both checks run before anything is written and return 0 with fieldKey and messageKey
            ' set. The postal code is checked only when ValidatePostalcode is set and a code is
            ' given.
            If pData.ValidatePostalcode AndAlso Not String.IsNullOrEmpty(pData.dbPostalCode) AndAlso DataHelper.Scalar("SELECT 1 FROM PostalCode WHERE Code = ?", pData.dbPostalCode) Is Nothing Then fieldKey = "dbPostalCode" : messageKey = "InvalidPostalCode" : Return 0
            ' The inspection's own row is excluded, so an update that keeps its code passes.
            If DataHelper.Scalar("SELECT 1 FROM Schedule WHERE scheduleCode = ? AND scheduleId <> ?", pData.dbScheduleCode, pData.dbScheduleID) IsNot Nothing Then fieldKey = "dbScheduleCode" : messageKey = "RecordAlreadyExists" : Return 0
            ' The entity is inserted first because the object row below needs its entityId.
            If pData.dbProjectId = 0 Then pData.dbProjectId = DataHelper.Insert("Entity", New With {.entityId = 0, .clientId = pData.dbClientID, .verticalId = pData.dbVerticalID, .entityCode = pData.dbProjectCode, .entityName = pData.dbEntityName, .NIF = pData.dbNIF, .email = pData.dbEmail})
            If pData.dbProjectObjectId = 0 Then pData.dbProjectObjectId = DataHelper.Insert("Establishment", New With {.establishmentId = 0, .clientId = pData.dbClientID, .verticalId = pData.dbVerticalID, .entityId = pData.dbProjectId,
                .establishmentName = pData.dbObjectName, .address = pData.dbAddress, .postalCode = pData.dbPostalCode, .email = pData.dbEmail, .source = pData.dbSource})
            ' The insert or update kind is taken here, before Save replaces dbScheduleID with the
            ' stored id.
            type = If(pData.dbScheduleID = 0, 1, 2)
            ' status is not among the saved fields, so an update leaves it alone, and the next
            ' statement sets it only where it is still null.
            pData.dbScheduleID = DataHelper.Save("Schedule", New With {.scheduleId = pData.dbScheduleID, .clientId = pData.dbClientID, .verticalId = pData.dbVerticalID, .establishmentId = pData.dbProjectObjectId, .checklistId = pData.dbChecklistID, .productId = pData.dbProductID,
                .inspectorId = pData.dbTechnicalAssignedID, .scheduleCode = pData.dbScheduleCode, .scheduleDate = pData.dbScheduleDate, .startTime = pData.dbScheduleFromHour, .endTime = pData.dbScheduleToHour, .price = pData.dbPrice, .invoiceObjectId = pData.dbID_Establishment_InvoiceAddress})
            messageKey = If(pData.dbScheduleID = 0, "RecordNotFound", "RecordSavedSuccessfully")
            ' When Save yields 0, nothing after this runs and pData keeps its partly updated ids.
            If pData.dbScheduleID = 0 Then Return 0
            ' A null or empty code becomes the id; for example, inspection 57 saved with code ''
            ' gets '57'. status is filled only when null: Scheduled from the mobile app, else
            ' Pending. The code read back replaces the caller's.
            pData.dbScheduleCode = DataHelper.Scalar("UPDATE Schedule SET scheduleCode = ifnull(nullif(scheduleCode, ''), scheduleId), status = ifnull(status, ?) WHERE scheduleId = ?; SELECT scheduleCode FROM Schedule WHERE scheduleId = ?", If(isMobile, "Scheduled", "Pending"), pData.dbScheduleID, pData.dbScheduleID)
            ' The entity code is read back from the stored row, so it holds even where the entity
            ' existed and pData's code was not saved.
            pData.dbProjectCode = DataHelper.Scalar("SELECT entityCode FROM Entity WHERE entityId = ?", pData.dbProjectId)
            pData.dbProjectServiceId = New BLCheckListExecution().GetprojectServiceId(pData.dbProjectObjectId, pData.dbChecklistID)
            ' Keeps the entity and object aliases equal to the project ids, as
            ' GetInspectionDetails returns them.
            pData.dbEntityID = pData.dbProjectId : pData.dbObjectID = pData.dbProjectObjectId
            ' For example, "Entity 3, object 8, inspection 57 saved".
            pData.CaptureLog = String.Format("Entity {0}, object {1}, inspection {2} saved", pData.dbProjectId, pData.dbProjectObjectId, pData.dbScheduleID)
            Return pData.dbScheduleID
        End Function
    End Class
End Namespace
