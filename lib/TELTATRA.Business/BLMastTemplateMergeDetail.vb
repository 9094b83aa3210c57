Namespace TELTATRA.Business
    Public Class BLMastTemplateMergeDetail
        Inherits ConfigRecord(Of BLMastTemplateMergeDetail)
        Property MastTemplateMergeDetailId As Long
        Property MastTemplateMergeId As Long
        Property RelatorioTemplateId As Long
        Property SortOrder As Integer

        Shared Function GetTemplateMergeDetails(mergeId As Integer) As List(Of BLMastTemplateMergeDetail)
            ' Details of one merge, in SortOrder.
            Return Rows("MastTemplateMergeId = ? ORDER BY SortOrder", mergeId)
        End Function

        ''' Saves the merge (new where mergeId is 0) with exactly these details; returns its id, 0 where the description is taken.
        Shared Function InsertTemplateMergeDetails(templateDetails As List(Of BLMastTemplateMergeDetail), templateDescription As String, createdBy As Integer, mergeId As Integer) As Integer
            ' Checked before any write, so a taken description changes nothing.
            If BLMastTemplateMerge.chkDuplicateTemplateMerge(templateDescription, mergeId) Then Return 0
            ' Save's result replaces mergeId, so a new merge's details get its id.
            mergeId = DataHelper.Save("MastTemplateMerge", New BLMastTemplateMerge With {.MastTemplateMergeId = mergeId, .Description = templateDescription, .CreatedBy = createdBy})
            ' All old details go first, so the list replaces them; an empty list leaves the merge
            ' with none.
            DeleteWhere("MastTemplateMergeId = ?", mergeId)
            ' Only template and sort order are copied; every detail is inserted afresh under
            ' mergeId.
            templateDetails.ForEach(Sub(detail) DataHelper.Insert("MastTemplateMergeDetail", New BLMastTemplateMergeDetail With {.MastTemplateMergeId = mergeId, .RelatorioTemplateId = detail.RelatorioTemplateId, .SortOrder = detail.SortOrder}))
            Return mergeId
        End Function

        Shared Function DeleteTemplateMerge(mergeId As Integer) As Long
            DeleteWhere("MastTemplateMergeId = ?", mergeId)
            ' Details go before their merge; the count returned is that of the merge delete alone.
            Return DataHelper.Execute("DELETE FROM MastTemplateMerge WHERE MastTemplateMergeId = ?", mergeId)
        End Function
    End Class
End Namespace
