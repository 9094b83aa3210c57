Namespace TELTATRA.Business
    ''' What an inspection's save sent to the ERP (table InspectionLog).
    Public Class InspectionLogging
        Property InspectionLogId As Long
        Property ProjectId As Long
        Property ProjectObjectId As Long
        Property ScheduleId As Long
        Property IsErp As Boolean
        Property CaptureLog As String
        Property LogDate As Date?

        ''' <summary>
        ''' Fills this instance from the arguments and the current time, then inserts the instance
        ''' itself. CaptureLog must therefore be set before the call, since it is saved as it
        ''' stands. Returns Insert's result.
        ''' </summary>
        Function SaveInspectionLog(pProjectId As Long, pProjectObjectId As Long, pScheduleId As Long, pIsErp As Boolean) As Long
            ProjectId = pProjectId : ProjectObjectId = pProjectObjectId : ScheduleId = pScheduleId : IsErp = pIsErp
            LogDate = BaseBusiness.GetCurrentDateTime()
            Return DataHelper.Insert("InspectionLog", Me)
        End Function
    End Class
End Namespace
