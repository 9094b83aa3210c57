Namespace TELTATRA.Business
    ''' <summary>
    ''' Repeat question groups stored as RepeatQuestionsGroup records.
    ''' </summary>
    Public Class BLRepeatQuestionsGroup
        Inherits IdRecord(Of RepeatQuestionsGroup)

        Function GetAllRepeatQuestionsPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of RepeatQuestionsGroup)
            ' The condition 1 adds no limit beyond the search text.
            Return JtPage("1", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        End Function

        ''' The id; 0 where another group has the description (or no row has the id).
        Function SaveRepeatQuestions(objData As RepeatQuestionsGroup) As Long
            ' Leaving out the group's own ID lets it keep its description when re-saved.
            If Rows("ID <> ? AND Description = ?", objData.ID, objData.Description).Any() Then Return 0
            Return Save(objData)
        End Function

        Function GetRepeatedQuestionbyID(repeatQuestionsGroupId As Integer) As RepeatQuestionsGroup
            ' The record with the id, as ById returns it.
            Return ById(repeatQuestionsGroupId)
        End Function

        Function DeleteRepeatedQuestion(repeatQuestionsGroupId As Integer) As Boolean
            ' Delete's result is passed back unchanged.
            Return Delete(repeatQuestionsGroupId)
        End Function
    End Class
End Namespace
