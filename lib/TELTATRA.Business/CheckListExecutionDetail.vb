Namespace TELTATRA.Business
    ''' <summary>
    ''' Adds a row ID to the inherited fields.
    ''' </summary>
    Public Class CheckListExecutionDetail
        Inherits QuestionAnswersReferenceNumber
        Property ID As Long
    End Class
End Namespace
