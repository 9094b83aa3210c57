Namespace TELTATRA.Business
    Public Class BLAgendamentor
        ''' No scheduleId: the technician's inspections of the object.
        Shared Function UpdateStatusPI(scheduleId As Integer?, projectServiceId As Long, projectId As Long, objectId As Integer, technicianId As Long, Optional endDate As Date? = Nothing, Optional user As Long = 0) As Integer
            Return DataHelper.Execute("UPDATE Schedule SET status = 'Completed' WHERE (scheduleId = ? OR ? IS NULL AND establishmentId = ? AND inspectorId = ?) AND status IS NOT 'Completed'", scheduleId, scheduleId, objectId, technicianId)
        End Function

        Shared Function ReopenAgendamentorStatusForPI(scheduleId As Integer?, projectServiceId As Long, projectId As Long, objectId As Integer, technicianId As Long, endDate As Date?, user As Long, checklistId As Long) As Integer
            DataHelper.Execute("UPDATE ChecklistExecution SET EndDate = NULL WHERE ID_CH_tblAgendamentor IN (SELECT scheduleId FROM Schedule WHERE scheduleId = ? AND status = 'Completed') AND ? IN (0, ID_PI_Checklist)", scheduleId, checklistId)
            Return DataHelper.Execute("UPDATE Schedule SET status = 'Reopened' WHERE scheduleId = ? AND status = 'Completed'", scheduleId)
        End Function

        Function GetProductIdByScheduleId(scheduleId As Long) As Integer
            Return CInt(If(DataHelper.Scalar("SELECT productId FROM Schedule WHERE scheduleId = ?", scheduleId), 0))
        End Function

        ''' ScheduleFilter names what pScheduleFilterId (0: any) is: 1 technician, 2 object, else project; the flags choose the details given.
        Function GetAgendamentorAppointmentInfo(pScheduleFilterId As Long, ScheduleFilter As Integer, dateFrom As Date, dateTo As Date, blnChecklist As Boolean, blnTechnico As Boolean, blnAddress As Boolean, ID_Product As Integer, delegationAddressId As Integer) As List(Of AppointmentInfo)
            Return DataHelper.Query(Of AppointmentInfo)("SELECT v.*, CASE WHEN ? THEN checklistName END AS ChecklistName, CASE WHEN ? THEN technician END AS TechnicoName, CASE WHEN ? THEN o.address END AS Address " &
                "FROM ScheduleView v LEFT JOIN Checklist USING (checklistId) LEFT JOIN Establishment o USING (establishmentId) WHERE date(scheduleDate) BETWEEN date(?) AND date(?) " &
                "AND ? IN (0, CASE ? WHEN 1 THEN inspectorId WHEN 2 THEN establishmentId ELSE v.entityId END) AND ? IN (0, productId) AND " & BLScheduleStatistics.OfBranch & " ORDER BY scheduleDate",
                blnChecklist, blnTechnico, blnAddress, dateFrom, dateTo, pScheduleFilterId, ScheduleFilter, ID_Product, delegationAddressId, delegationAddressId)
        End Function
    End Class
End Namespace
