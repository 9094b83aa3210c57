Namespace PI.Entity
    ''' A question and how often it was answered negatively.
    Public Class NegativeResponseDetails
        Property QuestionId As Long
        Property Description As String
        Property ResponseCount As Long
    End Class
End Namespace
