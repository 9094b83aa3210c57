Namespace TELTATRA.Business
    ''' The CheckListConfig item a bookmark is filled from.
    Public Class BLBookmarkConfigurationMapping
        Property BookmarkConfigurationMappingId As Long
        Property BookMarkId As Long
        Property BookMarkDescription As String
        Property CheckListConfigId As Long

        ''' Every bookmark with its mapping (id 0 where it has none).
        Shared Function GetBookmarkConfigMappingItem() As List(Of BLBookmarkConfigurationMapping)
            ' Starting from BookMarkMaster means unmapped bookmarks appear with NULL mapping
            ' columns, which is why BookMarkId is taken from b. ORDER BY 5 sorts by the fifth
            ' result column, and which column that is depends on what m.* brings.
            Return DataHelper.Query(Of BLBookmarkConfigurationMapping)("SELECT m.*, b.BookMarkId, b.Description AS BookMarkDescription FROM BookMarkMaster b LEFT JOIN BookmarkConfigurationMapping m USING (BookMarkId) ORDER BY 5")
        End Function

        Shared Function UpdateBookmarkConfigMapping(items As List(Of BLBookmarkConfigurationMapping)) As Boolean
            ' Count walks the whole list, so every item is saved. The result is True only when no
            ' Save returned 0.
            Return items.Where(Function(item) DataHelper.Save("BookmarkConfigurationMapping", item) = 0).Count() = 0
        End Function
    End Class
End Namespace
