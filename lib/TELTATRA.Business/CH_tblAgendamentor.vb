Namespace TELTATRA.Business
    ''' <summary>
    ''' Extends the Schedule entity with a parent schedule, times and a reinspection comment.
    ''' </summary>
    Public Class CH_tblAgendamentor
        Inherits PI.Entity.Transactions.Schedule
        Property parentScheduleId As Long
        ''' <summary>
        ''' Nullable: Nothing where no time is recorded.
        ''' </summary>
        Property startTime As Date?
        Property endTime As Date?
        Property reInspectionComment As String
    End Class

    ''' <summary>
    ''' QuickInspectionInfo adds date, status, technician and project to the base class's schedule,
    ''' object and checklist fields.
    ''' </summary>
    Public Class QuickInspectionInfo
        Inherits UnscheduleInspection
        Property ScheduleDate As Date?
        Property Status As String
        Property Technician As String
        Property StatusID As Integer
        Property ProjectID As Long
    End Class

    ''' <summary>
    ''' The base of QuickInspectionInfo, usable on its own for inspections without those extra
    ''' fields.
    ''' </summary>
    Public Class UnscheduleInspection
        Property ScheduleId As Long
        Property ScheduleCode As String
        Property EstablishmentName As String
        Property ChecklistName As String
    End Class
End Namespace
