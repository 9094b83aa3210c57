Namespace TELTATRA.Business
    ''' <summary>
    ''' No count here: one answer under one AgendamentorId, with its ReferenceNumber, a ScheduleDate
    ''' that may be Nothing, and the answer's free-text Observations, NonConfirmation and
    ''' CorrectiveAction.
    ''' </summary>
    Public Class QuestionAnswersReferenceNumber
        Property AgendamentorId As Long
        Property ReferenceNumber As String
        Property ScheduleDate As Date?
        Property QuestionId As Long
        Property Question As String
        Property AnswerId As Long
        Property Answer As String
        Property Observations As String
        Property NonConfirmation As String
        Property CorrectiveAction As String
    End Class
End Namespace
