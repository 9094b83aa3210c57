Namespace TELTATRA.Business
    Public Class Inspection
        ''' A new inspection of the same object, product and checklist; 0 where no inspection has scheduleId.
        Function ScheduleReInspection(scheduleId As Long, creator As Long, technicianId As Long, day As Date, start As Date, finish As Date, price As Decimal, vatPercent As Decimal, requestTypeId As Long, ByRef messageKey As String) As Long
            scheduleId = DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, productId, scheduleCode, parentScheduleId, createdBy, inspectorId, scheduleDate, startTime, endTime, price, vatPercent, requestTypeId, status) " &
                "SELECT clientId, verticalId, establishmentId, checklistId, productId, scheduleCode, scheduleId, ?, ?, ?, ?, ?, ?, ?, ?, 'Scheduled' FROM Schedule WHERE scheduleId = ?; SELECT CASE changes() WHEN 0 THEN 0 ELSE last_insert_rowid() END",
                creator, technicianId, day, start, finish, price, vatPercent, requestTypeId, scheduleId)
            messageKey = If(scheduleId = 0, "RecordNotFound", "RecordSavedSuccessfully")
            Return scheduleId
        End Function
    End Class
End Namespace
