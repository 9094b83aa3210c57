Namespace TELTATRA.Business
    ''' <summary>
    ''' Holds a question's text with its non-confirmation and observations.
    ''' </summary>
    Public Class CriticalQuestion
        Property QuestionId As Long
        Property Description As String
        Property NonConfirmation As String
        Property Observations As String
    End Class
End Namespace
