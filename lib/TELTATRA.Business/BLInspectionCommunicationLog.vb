Namespace TELTATRA.Business
    ''' An inspection mail a completed batch job could not send (table InspectionCommunicationLog).
    Public Class BLInspectionCommunicationLog
        Property InspectionCommunicationLogId As Long
        Property JobCompletedId As Long
        Property ScheduleId As Long
        Property MailTo As String
        Property ErrorMessage As String
        Property LogDate As DateTime

        ''' Logged only for a job that exists; LogDate left empty takes the current time.
        Function InsertInspectionCommunicationErrorLog(entity As BLInspectionCommunicationLog) As Boolean
            If Not BLJobs_Completed.Exists(entity.JobCompletedId) Then Return False
            entity.LogDate = BaseBusiness.GetCurrentDateTime(entity.LogDate)
            Return DataHelper.Insert("InspectionCommunicationLog", entity) > 0
        End Function

        ''' scheduleId 0: the errors of every inspection of the job.
        Function GetErrorlog(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, jobCompletedId As Integer, scheduleId As Long) As List(Of BLInspectionCommunicationLog)
            Return DataHelper.Page(Of BLInspectionCommunicationLog)("SELECT * FROM InspectionCommunicationLog WHERE JobCompletedId = ? AND ? IN (0, ScheduleId)", pageIndex, pageSize, recordCount, "LogDate", jobCompletedId, scheduleId)
        End Function
    End Class
End Namespace
