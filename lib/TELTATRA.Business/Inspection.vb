Namespace TELTATRA.Business
    Public Class Inspection
        ''' A new inspection of the same object, product and checklist; 0 where no inspection has id.
        Function ScheduleReInspection(id As Long, creator As Long, t As Long, day As Date, start As Date, finish As Date, price As Decimal, vat As Decimal, type As Long, ByRef m As String) As Long
            id = DataHelper.Scalar("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, productId, scheduleCode, parentScheduleId, createdBy, inspectorId, scheduleDate, startTime, endTime, price, vatPercent, requestTypeId, status) " &
                "SELECT clientId, verticalId, establishmentId, checklistId, productId, scheduleCode, scheduleId, ?, ?, ?, ?, ?, ?, ?, ?, 'Scheduled' FROM Schedule WHERE scheduleId = ?; SELECT CASE changes() WHEN 0 THEN 0 ELSE last_insert_rowid() END",
                creator, t, day, start, finish, price, vat, type, id)
            m = If(id = 0, "RecordNotFound", "RecordSavedSuccessfully")
            Return id
        End Function
    End Class
End Namespace
