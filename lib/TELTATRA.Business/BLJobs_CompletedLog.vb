Namespace TELTATRA.Business
    ''' An error met by a completed batch job (table Jobs_CompletedLog).
    Public Class BLJobs_CompletedLog
        Property Jobs_CompletedLogId As Long
        Property JobCompletedId As Long
        Property ScheduleId As Long
        Property ErrorMessage As String
        Property LogDate As DateTime

        ''' Logged only for a job that exists; LogDate left empty takes the current time.
        Function InsertJobCompletedErrorLog(entity As BLJobs_CompletedLog) As Boolean
            If Not BLJobs_Completed.Exists(entity.JobCompletedId) Then Return False
            entity.LogDate = BaseBusiness.GetCurrentDateTime(entity.LogDate)
            Return DataHelper.Insert("Jobs_CompletedLog", entity) > 0
        End Function

        Function GetErrorlog(completedId As Long) As List(Of BLJobs_CompletedLog)
            Return DataHelper.Query(Of BLJobs_CompletedLog)("SELECT * FROM Jobs_CompletedLog WHERE JobCompletedId = ? ORDER BY LogDate", completedId)
        End Function
    End Class
End Namespace
