Namespace TELTATRA.Business
    ''' A question answered by its default answer in an inspection.
    Public Class DefaultAnswers
        Property ScheduleId As Integer
        Property UserId As Integer
        Property QuestionId As Long
        Property Scale As Integer
        Property Observations As String

        ''' Saves each answer; True where all were saved.
        Function SaveDefaultAnswers(lstDefaultAnswers As List(Of DefaultAnswers)) As Boolean
            Dim execution As New BLCheckListExecution
            Return lstDefaultAnswers.Select(Function(answer) execution.SaveExecution(answer.ScheduleId, answer.UserId, answer.QuestionId, answer.Scale, answer.Observations, 0, "", 0, 0)).ToList().All(Function(detailsId) detailsId > 0)
        End Function
    End Class
End Namespace
