Namespace TELTATRA.Business
    ''' The days an inspection of Carga hours takes: each weekday from its date gives what the technician's working day (8:00, 8 hours) has free.
    Public Class BLAgendamentorSchedule
        Inherits BLAgendamentorTimings
        ''' <summary>
        ''' DayStart is the hour each working day begins at, and WorkingHours caps what one day can
        ''' hold, so a day already booked for 8 hours or more has nothing free.
        ''' </summary>
        Private Const DayStart = 8, WorkingHours = 8

        ''' <summary>
        ''' Nothing is stored here; the days are only computed. Example: Carga 10 from a Monday with
        ''' 3 hours booked gives Monday 5 hours (11:00 to 16:00), then Tuesday, with nothing booked,
        ''' 5 hours (8:00 to 13:00). A Carga of 0 or less gives an empty list.
        ''' </summary>
        Shared Function getStartDate(technicoId As Integer, ScheduleDate As Date, Carga As Double) As List(Of BLAgendamentorSchedule)
            Dim days As New List(Of BLAgendamentorSchedule), day = ScheduleDate.Date
            While Carga > 0
                ' total() yields 0.0 where the technician has no working rows that day, so CDbl
                ' always gets a number.
                Dim booked = CDbl(DataHelper.Scalar("SELECT total(Carga) FROM AgendamentorTimings WHERE IsWorking AND TechnicoId = ? AND date(ScheduleDate) = date(?)", technicoId, day))
                ' This is negative where the day is over-booked; such days are skipped below.
                Dim hours = Math.Min(Carga, WorkingHours - booked)
                ' DayOfWeek Mod 6 is 0 for both Sunday (0) and Saturday (6), so weekends never get
                ' hours.
                If day.DayOfWeek Mod 6 <> 0 AndAlso hours > 0 Then
                    days.Add(New BLAgendamentorSchedule With {.TechnicoId = technicoId, .ScheduleDate = day, .StartTime = day.AddHours(DayStart + booked), .EndTime = day.AddHours(DayStart + booked + hours), .Carga = hours, .IsWorking = True})
                    Carga -= hours
                End If
                day = day.AddDays(1)
            End While
            Return days
        End Function

        ''' In edit mode the inspection's stored days, else getStartDate's (date containing the filter), paged; P_AlreadyRecordExist(ForDiffTech): another inspection of the object's checklist has this (another) technician.
        Shared Function getStartDatePaging(p_Agendamentorid As Integer, technicoId As Integer, ScheduleDate As Date, Carga As Double, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, p_Projectid As Integer, p_ProjectObjectId As Long, p_ChecklistId As Long, ByRef P_AlreadyRecordExist As Boolean, p_EditMode As Boolean, ByRef P_AlreadyRecordExistForDiffTech As Boolean) As List(Of BLAgendamentorSchedule)
            ' These are the other inspections of the same project, object and checklist; the
            ' current one is left out by its id.
            Dim others = DataHelper.Query(Of BLAgendamentor)("SELECT inspectorId FROM ScheduleView WHERE entityId = ? AND establishmentId = ? AND checklistId = ? AND scheduleId <> ?", p_Projectid, p_ProjectObjectId, p_ChecklistId, p_Agendamentorid)
            P_AlreadyRecordExist = others.Any(Function(inspection) inspection.inspectorId = technicoId)
            P_AlreadyRecordExistForDiffTech = others.Any(Function(inspection) inspection.inspectorId <> technicoId)
            Dim days = If(p_EditMode, DataHelper.Query(Of BLAgendamentorSchedule)("SELECT * FROM AgendamentorTimings WHERE AgendamentorId = ? ORDER BY StartTime", p_Agendamentorid), getStartDate(technicoId, ScheduleDate, Carga))
            ' This is a substring match on the formatted date, so "-03" keeps every March day and
            ' every third of a month; Nothing keeps all.
            days = days.Where(Function(day) day.ScheduleDate.ToString("yyyy-MM-dd").Contains(If(filterContition, ""))).ToList()
            ' The count is taken after filtering and before paging.
            recordCount = days.Count
            ' pageIndex counts from 1, and 0 or less acts as 1; pageIndex 3 with pageSize 10 skips
            ' 20 days.
            Return days.Skip((Math.Max(pageIndex, 1) - 1) * pageSize).Take(pageSize).ToList()
        End Function

        ''' The inspection gets the listed days for the technician; its technician and times follow the working ones.
        Shared Function SaveAgendamentor(pAgendamentorTiming As List(Of BLAgendamentorSchedule), pAgendamentorId As Integer, pTechnicoId As Integer, pLoginUserid As Integer) As Boolean
            ' Old days go first, so the list replaces them rather than adding to them.
            DataHelper.Execute("DELETE FROM AgendamentorTimings WHERE AgendamentorId = ?", pAgendamentorId)
            For Each timing In pAgendamentorTiming
                ' Ids and owners are overwritten on the caller's objects, whatever they carried.
                timing.AgendamentorTimingsId = 0 : timing.AgendamentorId = pAgendamentorId : timing.TechnicoId = pTechnicoId
                DataHelper.Insert("AgendamentorTimings", timing)
            Next
            ' Only working days set the dates. Without any, min and max give NULL to all three
            ' columns. createdBy and status are filled only where they are empty.
            Return DataHelper.Execute("UPDATE Schedule SET inspectorId = ?, createdBy = ifnull(createdBy, ?), status = ifnull(status, 'Scheduled'), (scheduleDate, startTime, endTime) = (SELECT min(StartTime), min(StartTime), max(EndTime) FROM AgendamentorTimings WHERE AgendamentorId = scheduleId AND IsWorking) WHERE scheduleId = ?",
                pTechnicoId, pLoginUserid, pAgendamentorId) > 0
        End Function

        Shared Function DeleteAgendamentorTimingsNew(pAgendamentorId As Long) As Boolean
            ' The argument is matched against a single timing row's id, so one day goes, not the
            ' inspection.
            Return DataHelper.Execute("DELETE FROM AgendamentorTimings WHERE AgendamentorTimingsId = ?", pAgendamentorId) > 0
        End Function

        ''' The listed days of the inspection where any are given, else the inspection with all its days.
        Shared Function DeleteAgendamentorNew(pAgendamentorId As Integer, pLoginUser As Integer, plstAgendamentorTiming As List(Of BLAgendamentorTimings)) As Boolean
            ' Only days of this inspection are deleted; the result is True where at least one
            ' went. Nothing or an empty list removes the whole inspection instead.
            If plstAgendamentorTiming?.Any() Then Return plstAgendamentorTiming.Sum(Function(day) DataHelper.Execute("DELETE FROM AgendamentorTimings WHERE AgendamentorTimingsId = ? AND AgendamentorId = ?", day.AgendamentorTimingsId, pAgendamentorId)) > 0
            Return BLAgendamentor.Remove(pLoginUser, "scheduleId = ?", pAgendamentorId) > 0
        End Function
    End Class
End Namespace
