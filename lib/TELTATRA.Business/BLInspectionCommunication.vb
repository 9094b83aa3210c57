Namespace TELTATRA.Business
    ''' A mail a completed batch job sent about an inspection (table InspectionCommunication).
    Public Class BLInspectionCommunication
        Property InspectionCommunicationId As Long
        Property JobCompletedId As Long
        Property ScheduleId As Long
        Property MailTypeId As Integer
        Property MailTo As String
        Property CommunicationDate As DateTime?

        Function GetInspectionCommunication(agendamentorId As Integer) As List(Of BLInspectionCommunication)
            ' Newest mails first; agendamentorId is matched against ScheduleId.
            Return DataHelper.Query(Of BLInspectionCommunication)("SELECT * FROM InspectionCommunication WHERE ScheduleId = ? ORDER BY CommunicationDate DESC", agendamentorId)
        End Function

        ''' Only for a job that exists; each inspection is marked as mailed then.
        Function InsertInspectionCommunication(jobCompletedId As Long, mailTypeId As Integer, inspections As List(Of BLInspectionCommunication)) As Boolean
            ' An unknown job returns False before anything is written; an empty list returns True
            ' with nothing written.
            If Not BLJobs_Completed.Exists(jobCompletedId) Then Return False
            For Each inspection In inspections
                ' The job and mail type of the call overwrite whatever each record carried.
                inspection.JobCompletedId = jobCompletedId : inspection.MailTypeId = mailTypeId
                ' The caller's date goes through GetCurrentDateTime and the result is stored back,
                ' so the mail row and the inspection's LastMailedDate get the same value.
                inspection.CommunicationDate = BaseBusiness.GetCurrentDateTime(inspection.CommunicationDate)
                DataHelper.Insert("InspectionCommunication", inspection)
                DataHelper.Execute("UPDATE Schedule SET LastMailedDate = ? WHERE scheduleId = ?", inspection.CommunicationDate, inspection.ScheduleId)
            Next
            Return True
        End Function
    End Class
End Namespace
