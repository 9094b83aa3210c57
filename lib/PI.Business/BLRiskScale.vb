Imports PI.Entity

Namespace PI.Business
    ''' A client's risk scale levels (table ClientRiskScale; table RiskScale holds the risk factors' scales).
    Public Class BLRiskScale
        ''' <summary>
        ''' Only the client's levels whose Description contains the search text are paged;
        ''' DataHelper.PageFrom gets the start index, page size and sorting, and fills RecordCount.
        ''' </summary>
        Function GetAllRiskScalePaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of RiskScale)
            Return DataHelper.PageFrom(Of RiskScale)("SELECT * FROM ClientRiskScale WHERE ClientID = ? AND Description LIKE ?", jtStartIndex, jtPageSize, RecordCount, jtSorting, ClientID, DataHelper.Contains(Search))
        End Function

        ''' <summary>
        ''' Looks the level up by ID alone, with no client filter.
        ''' </summary>
        Function GetRiskScalebyID(ID As Integer) As RiskScale
            Return DataHelper.QueryFirst(Of RiskScale)("SELECT * FROM ClientRiskScale WHERE ID = ?", ID)
        End Function

        ''' A description the client has is not saved (0).
        Function SaveRiskScale(objData As RiskScale) As Integer
            ' The row's own ID is left out of the count, so re-saving a level under its unchanged
            ' description passes, while a name the client already uses on another level blocks the
            ' save.
            If DataHelper.Scalar("SELECT count(*) FROM ClientRiskScale WHERE ClientID = ? AND Description = ? AND ID <> ?", objData.ClientID, objData.Description, objData.ID) > 0 Then Return 0
            Return DataHelper.Save("ClientRiskScale", objData)
        End Function

        ''' <summary>
        ''' True only when a row was deleted, so an unknown ID gives False.
        ''' </summary>
        Function DeleteRiskScale(ID As Integer) As Boolean
            Return DataHelper.Execute("DELETE FROM ClientRiskScale WHERE ID = ?", ID) > 0
        End Function
    End Class
End Namespace
