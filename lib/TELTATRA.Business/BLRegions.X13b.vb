Namespace TELTATRA.Business
    Partial Public Class BLRegions
        ''' pageSize regions whose description contains the text, from row existingRecordCount on; dataCount gets all.
        Function GetRegionsBySelection(searchText As String, existingRecordCount As Integer, pageSize As Integer, ByRef dataCount As Integer) As List(Of BLRegions)
            Return DataHelper.PageFrom(Of BLRegions)("SELECT * FROM Regions WHERE ifnull(Description, '') LIKE ?", existingRecordCount, pageSize, dataCount, "Description", DataHelper.Contains(searchText))
        End Function
    End Class
End Namespace
