Namespace TELTATRA.Business
    ''' An observation written with an answer in an inspection.
    Public Class Comments
        Property AgendamentorId As Long
        Property ReferenceNumber As String
        Property ScheduleDate As Date?
        Property Question As String
        Property Answer As String
        Property Observations As String
    End Class
End Namespace
