Namespace TELTATRA.Business
    Public Class BLMastTemplateMerge
        Inherits ConfigRecord(Of BLMastTemplateMerge)
        Property MastTemplateMergeId As Long
        Property Description As String
        Property CreatedBy As Long

        Shared Function GetTemplateMerge(mergeId As Integer) As List(Of BLMastTemplateMerge)
            ' A mergeId of 0 returns every merge; any other id returns just that one.
            Return Rows("? IN (0, MastTemplateMergeId)", mergeId)
        End Function

        Shared Function chkDuplicateTemplateMerge(mergeDescription As String, mergeId As Integer) As Boolean
            ' True when the description is in use; mergeId goes along so the merge being edited is
            ' told apart.
            Return CountOthers(mergeId, "Description = ?", mergeDescription) > 0
        End Function
    End Class
End Namespace
