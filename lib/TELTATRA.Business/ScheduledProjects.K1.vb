Namespace TELTATRA.Business
    Partial Public Class ScheduledProjects
        Property ScheduleCode As String
        Property ScheduleDate As Date?
        Property Status As String
        ''' 1 scheduled, 2 reopened, 3 completed, 4 cancelled.
        Property StatusId As Integer
        Property ProjectName As String
        Property ObjectCode As String
        Property ObjectName As String
        Property ChecklistName As String
        Property TechnicoName As String
    End Class
End Namespace
