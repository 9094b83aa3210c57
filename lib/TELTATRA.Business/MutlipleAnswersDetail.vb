Namespace TELTATRA.Business
    ''' <summary>
    ''' Adds nothing to QuestionAnswersReferenceNumber; it only gives the same shape another type
    ''' name.
    ''' </summary>
    Public Class MutlipleAnswersDetail
        Inherits QuestionAnswersReferenceNumber
    End Class
End Namespace
