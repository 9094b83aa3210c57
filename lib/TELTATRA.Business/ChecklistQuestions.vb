Namespace TELTATRA.Business
    Public Class ChecklistQuestions
        Property QuestionId As Long
        Property Question As String
        Property ParentId As Long
        ''' <summary>
        ''' SortOrder is an integer position for ordering the questions.
        ''' </summary>
        Property SortOrder As Integer
    End Class
End Namespace
