Namespace PI.Entity
    ''' A work order: an inspection of an object.
    Public Class WorkOrderList
        Property ScheduleId As Long
        Property ScheduleCode As String
        Property ScheduleDate As Date?
        Property Status As String
        Property EstablishmentId As Long
        Property ObjectName As String
        Property ProductId As Integer
    End Class
End Namespace
