Namespace PI.Entity
    Public Class ObjectValidity
        Property userId As Integer
        Property clientId As Integer
        Property ScheduleID As Integer
        Property ID_PI_Establishment As Long
        Property ValidityDate As Date?
        ''' <summary>
        ''' StartTime and EndTime are nullable Dates like ValidityDate, so each may be Nothing; no
        ''' order between them is enforced here.
        ''' </summary>
        Property StartTime As Date?
        Property EndTime As Date?
        Property Inspector As Integer
        Property ID_CH_tblMastserviceType As Integer
        Property InspectorComments As String
        Property IsReinspection As Boolean
        Property IsCloseInspection As Boolean
        ''' <summary>
        ''' mode is an Integer, and this class declares no enum for it.
        ''' </summary>
        Property mode As Integer
    End Class
End Namespace
