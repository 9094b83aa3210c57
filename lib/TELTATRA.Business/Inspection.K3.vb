Namespace TELTATRA.Business
    Partial Public Class Inspection
        ''' Inserts the entity and the object where their ids are 0, then saves the inspection (a new one: status Scheduled from the mobile app, else Pending; an empty code becomes its id).
        ''' type gets 1 for a new inspection, 2 for an update. A postal code to validate must be known; a schedule code is unique.
        Function SaveInspectionDetail(ByRef pData As BLInspectionData, ByRef messageKey As String, ByRef fieldKey As String, ByRef type As Integer, Optional isMobile As Boolean = False) As Long
            If pData.ValidatePostalcode AndAlso Not String.IsNullOrEmpty(pData.dbPostalCode) AndAlso DataHelper.Scalar("SELECT 1 FROM PostalCode WHERE Code = ?", pData.dbPostalCode) Is Nothing Then fieldKey = "dbPostalCode" : messageKey = "InvalidPostalCode" : Return 0
            If DataHelper.Scalar("SELECT 1 FROM Schedule WHERE scheduleCode = ? AND scheduleId <> ?", pData.dbScheduleCode, pData.dbScheduleID) IsNot Nothing Then fieldKey = "dbScheduleCode" : messageKey = "RecordAlreadyExists" : Return 0
            If pData.dbProjectId = 0 Then pData.dbProjectId = DataHelper.Insert("Entity", New With {.entityId = 0, .clientId = pData.dbClientID, .verticalId = pData.dbVerticalID, .entityCode = pData.dbProjectCode, .entityName = pData.dbEntityName, .NIF = pData.dbNIF, .email = pData.dbEmail})
            If pData.dbProjectObjectId = 0 Then pData.dbProjectObjectId = DataHelper.Insert("Establishment", New With {.establishmentId = 0, .clientId = pData.dbClientID, .verticalId = pData.dbVerticalID, .entityId = pData.dbProjectId,
                .establishmentName = pData.dbObjectName, .address = pData.dbAddress, .postalCode = pData.dbPostalCode, .email = pData.dbEmail, .source = pData.dbSource})
            type = If(pData.dbScheduleID = 0, 1, 2)
            pData.dbScheduleID = DataHelper.Save("Schedule", New With {.scheduleId = pData.dbScheduleID, .clientId = pData.dbClientID, .verticalId = pData.dbVerticalID, .establishmentId = pData.dbProjectObjectId, .checklistId = pData.dbChecklistID, .productId = pData.dbProductID,
                .inspectorId = pData.dbTechnicalAssignedID, .scheduleCode = pData.dbScheduleCode, .scheduleDate = pData.dbScheduleDate, .startTime = pData.dbScheduleFromHour, .endTime = pData.dbScheduleToHour, .price = pData.dbPrice, .invoiceObjectId = pData.dbID_Establishment_InvoiceAddress})
            messageKey = If(pData.dbScheduleID = 0, "RecordNotFound", "RecordSavedSuccessfully")
            If pData.dbScheduleID = 0 Then Return 0
            pData.dbScheduleCode = DataHelper.Scalar("UPDATE Schedule SET scheduleCode = ifnull(nullif(scheduleCode, ''), scheduleId), status = ifnull(status, ?) WHERE scheduleId = ?; SELECT scheduleCode FROM Schedule WHERE scheduleId = ?", If(isMobile, "Scheduled", "Pending"), pData.dbScheduleID, pData.dbScheduleID)
            pData.dbProjectCode = DataHelper.Scalar("SELECT entityCode FROM Entity WHERE entityId = ?", pData.dbProjectId)
            pData.dbProjectServiceId = New BLCheckListExecution().GetprojectServiceId(pData.dbProjectObjectId, pData.dbChecklistID)
            pData.dbEntityID = pData.dbProjectId : pData.dbObjectID = pData.dbProjectObjectId
            pData.CaptureLog = String.Format("Entity {0}, object {1}, inspection {2} saved", pData.dbProjectId, pData.dbProjectObjectId, pData.dbScheduleID)
            Return pData.dbScheduleID
        End Function
    End Class
End Namespace
