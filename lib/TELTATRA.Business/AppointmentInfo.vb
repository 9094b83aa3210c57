Namespace TELTATRA.Business
    ''' <summary>
    ''' Row shape of an inspection with its day, status, checklist, technician and address.
    ''' </summary>
    Public Class AppointmentInfo
        Property ScheduleId As Long
        Property ScheduleDate As Date
        Property Status As String
        Property ChecklistName As String
        Property TechnicoName As String
        Property Address As String
    End Class
End Namespace
