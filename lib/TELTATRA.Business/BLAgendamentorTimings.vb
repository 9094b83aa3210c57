Namespace TELTATRA.Business
    ''' A day of an inspection (AgendamentorId): its technician's Carga hours from StartTime; IsWorking: a day worked.
    Public Class BLAgendamentorTimings
        Property AgendamentorTimingsId As Long
        Property AgendamentorId As Long
        Property TechnicoId As Long
        Property ScheduleDate As Date
        Property StartTime As Date
        Property EndTime As Date
        Property Carga As Double
        Property IsWorking As Boolean
        ''' <summary>
        ''' TechnicoName and ProjectObjectName are not columns of AgendamentorTimings; only the
        ''' Listing joins fill them.
        ''' </summary>
        Property TechnicoName As String
        Property ProjectObjectName As String

        ''' <summary>
        ''' Shared SELECT that ends in WHERE, so each caller appends its condition. The LEFT JOINs
        ''' keep a timing whose user, schedule or establishment is missing. TechnicoName falls back
        ''' to UserName when EmployeeName is NULL. The establishment is reached through the schedule
        ''' whose scheduleId equals AgendamentorId.
        ''' </summary>
        Private Const Listing = "SELECT t.*, ifnull(EmployeeName, UserName) AS TechnicoName, establishmentName AS ProjectObjectName FROM AgendamentorTimings t LEFT JOIN Users ON UserId = TechnicoId LEFT JOIN Schedule ON scheduleId = AgendamentorId LEFT JOIN Establishment USING (establishmentId) WHERE "

        Shared Function GetAgendamentorTimings(Month As Integer, Year As Integer) As List(Of BLAgendamentorTimings)
            ' The month is compared as 'yyyy-MM' text against strftime of ScheduleDate, so Month 3
            ' gives text ending in '-03'. A Month outside 1 to 12 throws in the Date constructor
            ' before any query runs.
            Return DataHelper.Query(Of BLAgendamentorTimings)(Listing & "strftime('%Y-%m', t.ScheduleDate) = ? ORDER BY t.StartTime", New Date(Year, Month, 1).ToString("yyyy-MM"))
        End Function

        Shared Function GetAgendamentorTimingsReport(pAgendamentor As Integer) As List(Of BLAgendamentorTimings)
            ' Every timing of one inspection, in StartTime order, with the same joined names as
            ' the monthly list.
            Return DataHelper.Query(Of BLAgendamentorTimings)(Listing & "AgendamentorId = ? ORDER BY t.StartTime", pAgendamentor)
        End Function
    End Class
End Namespace
