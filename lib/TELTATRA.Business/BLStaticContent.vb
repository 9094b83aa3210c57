Namespace TELTATRA.Business
    ''' A fixed text of a generated report (RptGenId); Description is unique within it; Insert and Update both save.
    Public Class BLStaticContent
        Inherits ConfigRecord(Of BLStaticContent)
        Property StaticContentId As Long
        Property RptGenId As Long
        Property Description As String
        Property Content As String
        Property SortOrder As Integer

        Shared Function GetStaticContentPagingData(RptGenId As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLStaticContent)
            ' Filters by report and by Description via LIKE and sorts by SortOrder; recordCount
            ' comes back through Page.
            Return DataHelper.Page(Of BLStaticContent)("SELECT * FROM StaticContent WHERE RptGenId = ? AND Description LIKE ?", pageIndex, pageSize, recordCount, "SortOrder", RptGenId, DataHelper.Contains(filterCondition))
        End Function

        Shared Function InsertStaticContent(pStaticContent As BLStaticContent, ByRef messageKey As String) As Long
            ' CountOthers counts rows other than this StaticContentId that have the same report
            ' and Description. SaveRecord receives that count and sets messageKey.
            Return SaveRecord(pStaticContent, CountOthers(pStaticContent.StaticContentId, "RptGenId = ? AND Description = ?", pStaticContent.RptGenId, pStaticContent.Description), messageKey)
        End Function

        Shared Function UpdateStaticContent(pStaticContent As BLStaticContent, ByRef messageKey As String) As Long
            ' Takes the same path as an insert, duplicate count included.
            Return InsertStaticContent(pStaticContent, messageKey)
        End Function

        Shared Function GetStaticContent(pContentId As Long) As List(Of BLStaticContent)
            Return ById(pContentId)
        End Function

        Shared Function GetStaticReportGenData(pReportGenId As Long) As List(Of BLStaticContent)
            ' Returns every text of the report in SortOrder, the same order the paging method
            ' uses.
            Return Rows("RptGenId = ? ORDER BY SortOrder", pReportGenId)
        End Function

        Shared Function DeleteStaticContent(staticContentID As Long) As Long
            Return DeleteRows(staticContentID)
        End Function
    End Class
End Namespace
