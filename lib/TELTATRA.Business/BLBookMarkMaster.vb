Namespace TELTATRA.Business
    Public Class BLBookMarkMaster
        Property BookMarkId As Long
        Property Description As String

        ''' Those the checklist's nodes use.
        Function GetAllBookMark_WithDescriptionfromConfiquration(description As String, checklistId As Long) As List(Of BLBookMarkMaster)
            Return DataHelper.Query(Of BLBookMarkMaster)("SELECT * FROM BookMarkMaster WHERE Description LIKE ? AND Description IN (SELECT BookMark FROM CheckListConfig WHERE ID_PI_Checklist = ?)", DataHelper.Contains(description), checklistId)
        End Function

        Function GetAllBookmarkMaster(clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.BookmarkMaster)
            Dim count As Integer
            GetAllBookmarkMaster = DataHelper.Page(Of PI.Entity.BookmarkMaster)("SELECT * FROM BookMarkMaster WHERE ClientId = ? AND Description LIKE ?", jtStartIndex \ Math.Max(jtPageSize, 1) + 1, jtPageSize, count, jtSorting, clientId, DataHelper.Contains(search))
            recordCount = count
        End Function

        Function GetBookmarkMasterByID(id As Integer) As PI.Entity.BookmarkMaster
            Return DataHelper.QueryFirst(Of PI.Entity.BookmarkMaster)("SELECT * FROM BookMarkMaster WHERE BookMarkId = ?", id)
        End Function

        Function SaveBookmarkMaster(objData As PI.Entity.BookmarkMaster) As Long
            Return If(DataHelper.Scalar("SELECT count(*) FROM BookMarkMaster WHERE ClientId = ? AND Description = ? AND BookMarkId <> ?", objData.ClientId, objData.Description, objData.BookMarkId) > 0, 0, DataHelper.Save("BookMarkMaster", objData))
        End Function

        Function DeleteBookmarkMaster(id As Integer) As Boolean
            Return DataHelper.Execute("DELETE FROM BookMarkMaster WHERE BookMarkId = ?", id) > 0
        End Function

        Function GetAllBookMark_WithDescription(p_Description As String) As List(Of BLBookMarkMaster)
            Return DataHelper.Query(Of BLBookMarkMaster)("SELECT * FROM BookMarkMaster WHERE Description LIKE ? ORDER BY Description", DataHelper.Contains(p_Description))
        End Function

        ''' Mapped: a checklist node (a subtemplate's question or observation) uses the bookmark.
        Function CheckBookmarkMapping(p_BookMarkId As Long) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM CheckListConfig JOIN BookMarkMaster b ON BookMark = b.Description WHERE BookMarkId = ?", p_BookMarkId) IsNot Nothing
        End Function
    End Class
End Namespace
