Namespace TELTATRA.Business
    Public Class ChecklistAnswers
        Property AnswerId As Long
        Property Answer As String
        Property IsPositive As Boolean
        Property IsSelected As Boolean
        ''' <summary>
        ''' Nullable, so an answer with no execution row carries Nothing.
        ''' </summary>
        Property ExecutionDetailsId As Long?
        Property Observations As String
    End Class
End Namespace
