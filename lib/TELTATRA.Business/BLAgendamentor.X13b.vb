Namespace TELTATRA.Business
    Partial Public Class BLAgendamentor
        ''' ScheduleFilter names what pScheduleFilterId is: 1 a project, 2 an object, 3 a checklist, else a technician; inspections dated dateFrom to dateTo.
        Function GetAgendamentorByScheduleFilter(pScheduleFilterId As Integer, ScheduleFilter As Integer, dateFrom As DateTime, dateTo As DateTime) As List(Of BLAgendamentor)
            Return Find(Of BLAgendamentor)("CASE ? WHEN 1 THEN v.entityId WHEN 2 THEN v.establishmentId WHEN 3 THEN v.checklistId ELSE v.inspectorId END = ? AND date(scheduleDate) BETWEEN date(?) AND date(?) ORDER BY scheduleDate", ScheduleFilter, pScheduleFilterId, dateFrom, dateTo)
        End Function

        Function GetScheduleByScheduleID(pScheduleID As Long) As BLAgendamentor
            Return Find(Of BLAgendamentor)("scheduleId = ?", pScheduleID).FirstOrDefault()
        End Function

        ''' The checklist's inspections of those technicians on the preferred day from the preferred time on (what keeps them busy then).
        Function GetScheduleByChecklistID(pChecklistID As Long, lstEmployee As List(Of BLEmployeeBasics), pPreferenceDate As Date, pPreferenceTime As Date) As List(Of BLAgendamentor)
            Return Find(Of BLAgendamentor)("v.checklistId = ? AND inspectorId IN (SELECT value FROM json_each(?)) AND date(scheduleDate) = date(?) AND time(ifnull(endTime, scheduleDate)) >= time(?) ORDER BY startTime",
                pChecklistID, BLEmployeeBasics.Ids(If(lstEmployee, New List(Of BLEmployeeBasics)).Select(Function(employee) CInt(employee.UserId))), pPreferenceDate, pPreferenceTime)
        End Function

        ''' The technician's inspection with the code (employeeId 0: anyone's); 0 where none.
        Function GetScheduleIdByScheduleCode(pScheduleCode As String, employeeId As Long) As Long
            Return Convert.ToInt64(If(DataHelper.Scalar("SELECT scheduleId FROM Schedule WHERE scheduleCode = ? AND ? IN (0, inspectorId)", pScheduleCode, employeeId), 0))
        End Function
    End Class
End Namespace
