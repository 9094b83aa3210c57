Namespace TELTATRA.Business
    ''' <summary>
    ''' A flat regions table that is not tied to a client, unlike BLRegion.
    ''' </summary>
    Public Class BLRegions
        Inherits ConfigRecord(Of BLRegions)
        Property RegionsId As Long
        Property Description As String

        Shared Function GetAllRegions() As List(Of BLRegions)
            ' The condition 1 is always true, so every region is returned, sorted by description.
            Return Rows("1 ORDER BY Description")
        End Function

        Shared Function InsertRegions(regionEntity As BLRegions) As String
            ' Insert and update both take this path. The number of other regions with the same
            ' description goes to SaveMessage together with the record.
            Return SaveMessage(regionEntity, CheckDuplicationForRegions(regionEntity.Description, regionEntity.RegionsId))
        End Function

        Shared Function UpdateRegions(regionEntity As BLRegions) As String
            ' Identical to InsertRegions; there is no separate update logic.
            Return InsertRegions(regionEntity)
        End Function

        Shared Function GetRegion(regionID As Long) As List(Of BLRegions)
            Return ById(regionID)
        End Function

        Shared Function DeleteRegions(regionID As Long) As String
            Return DeleteRecord(regionID)
        End Function

        Shared Function FilteredRegions(description As String) As List(Of BLRegions)
            ' This is a pattern match, unlike the exact match that CheckDuplicationForRegions
            ' uses.
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        Shared Function CheckDuplicationForRegions(description As String, regionId As Integer) As Integer
            ' The count is taken on an exact description match, with regionId passed to
            ' CountOthers.
            Return CountOthers(regionId, "Description = ?", description)
        End Function

        Shared Function GetPagingRegions(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLRegions)
            Return PageOf(pageIndex, pageSize, recordCount, "Description", filterCondition)
        End Function

        ''' pageSize regions whose description contains the text, from row existingRecordCount on; dataCount gets all.
        Function GetRegionsBySelection(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLRegions)
            ' ifnull turns a NULL description into '', so such rows can still match an empty
            ' search. A NULL LIKE anything is never true.
            Return DataHelper.PageFrom(Of BLRegions)("SELECT * FROM Regions WHERE ifnull(Description, '') LIKE ?", existingRecordCount, pageSize, dataCount, "Description", DataHelper.Contains(searchText))
        End Function
    End Class
End Namespace
