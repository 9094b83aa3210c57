Namespace TELTATRA.Business
    ''' <summary>
    ''' The id and description of a group; the class has no behaviour of its own.
    ''' </summary>
    Public Class RepeatQuestionsGroup
        Property ID As Long
        Property Description As String
    End Class
End Namespace
