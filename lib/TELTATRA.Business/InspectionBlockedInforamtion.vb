Namespace TELTATRA.Business
    ''' Whether another user holds the inspection: locked it, or took it to his device.
    Public Class InspectionBlockedInforamtion
        Property ScheduleId As Long
        Property IsBlocked As Boolean
        Property BlockedBy As Long
        Property BlockedByName As String
    End Class
End Namespace
