Namespace TELTATRA.Business
    ''' <summary>
    ''' Holds a schedule id together with an activity id as one pair.
    ''' </summary>
    Public Class BPMscheduleIDs
        Property scheduleID As Integer
        Property ActivityID As Long
    End Class
End Namespace
