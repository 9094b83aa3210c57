Namespace TELTATRA.Business
    ''' <summary>
    ''' Two sets of methods share the BookMarkMaster table. The client-scoped ones use
    ''' PI.Entity.BookmarkMaster and look for duplicates within a ClientId. The rest return this
    ''' class, look for duplicates across every row, and report their outcome as message keys.
    ''' </summary>
    Public Class BLBookMarkMaster
        Property BookMarkId As Long
        Property Description As String

        ''' Those the checklist's nodes use.
        Function GetAllBookMark_WithDescriptionfromConfiquration(description As String, checklistId As Long) As List(Of BLBookMarkMaster)
            ' A bookmark counts only when its Description equals a BookMark value of a node of
            ' that checklist exactly. The search text then narrows the list through LIKE.
            Return DataHelper.Query(Of BLBookMarkMaster)("SELECT * FROM BookMarkMaster WHERE Description LIKE ? AND Description IN (SELECT BookMark FROM CheckListConfig WHERE ID_PI_Checklist = ?)", DataHelper.Contains(description), checklistId)
        End Function

        Function GetAllBookmarkMaster(clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.BookmarkMaster)
            Dim count As Integer
            ' Turns the jtable start index into a 1-based page number: start 20 with size 10 gives
            ' 20 \ 10 + 1 = 3. Math.Max keeps a page size of 0 from dividing by zero.
            GetAllBookmarkMaster = DataHelper.Page(Of PI.Entity.BookmarkMaster)("SELECT * FROM BookMarkMaster WHERE ClientId = ? AND Description LIKE ?", jtStartIndex \ Math.Max(jtPageSize, 1) + 1, jtPageSize, count, jtSorting, clientId, DataHelper.Contains(search))
            ' Page counts into an Integer, which is copied here into the Long ByRef parameter.
            recordCount = count
        End Function

        Function GetBookmarkMasterByID(id As Integer) As PI.Entity.BookmarkMaster
            Return DataHelper.QueryFirst(Of PI.Entity.BookmarkMaster)("SELECT * FROM BookMarkMaster WHERE BookMarkId = ?", id)
        End Function

        Function SaveBookmarkMaster(objData As PI.Entity.BookmarkMaster) As Long
            ' Returns 0 when another bookmark of the same client already has the description;
            ' otherwise it returns Save's result.
            Return If(DataHelper.Scalar("SELECT count(*) FROM BookMarkMaster WHERE ClientId = ? AND Description = ? AND BookMarkId <> ?", objData.ClientId, objData.Description, objData.BookMarkId) > 0, 0, DataHelper.Save("BookMarkMaster", objData))
        End Function

        Function DeleteBookmarkMaster(id As Integer) As Boolean
            Return DataHelper.Execute("DELETE FROM BookMarkMaster WHERE BookMarkId = ?", id) > 0
        End Function

        ''' <summary>
        ''' condition is spliced into the SQL after WHERE, and values are bound to its placeholders
        ''' in order.
        ''' </summary>
        Private Shared Function Find(condition As String, ParamArray values As Object()) As List(Of BLBookMarkMaster)
            Return DataHelper.Query(Of BLBookMarkMaster)("SELECT * FROM BookMarkMaster WHERE " & condition, values)
        End Function

        Function GetAllBookMark() As List(Of BLBookMarkMaster)
            Return Find("1")
        End Function

        Function InsertBookMark(bookMark As BLBookMarkMaster) As String
            ' The duplicate test leaves out the bookmark's own id and is not limited to a client,
            ' unlike SaveBookmarkMaster.
            If CheckDuplicationForBookMark(bookMark.Description, bookMark.BookMarkId) > 0 Then Return "RecordAlreadyExists"
            ' A Save result of 0 is reported as RecordNotFound.
            Return If(DataHelper.Save("BookMarkMaster", bookMark) = 0, "RecordNotFound", "RecordSavedSuccessfully")
        End Function

        Function UpdateBookMark(bookMark As BLBookMarkMaster) As String
            ' Updating runs exactly the same duplicate check and Save as inserting.
            Return InsertBookMark(bookMark)
        End Function

        Function GetBookMark(pBookMarkId As Long) As List(Of BLBookMarkMaster)
            Return Find("BookMarkId = ?", pBookMarkId)
        End Function

        Function DeleteBookMark(pBookMarkId As Long) As String
            Return If(DataHelper.Execute("DELETE FROM BookMarkMaster WHERE BookMarkId = ?", pBookMarkId) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function

        Function FilterBookMark(pDescription As String) As List(Of BLBookMarkMaster)
            Return Find("Description LIKE ?", DataHelper.Contains(pDescription))
        End Function

        Function CheckDuplicationForBookMark(pDescription As String, pBookMarkId As Integer) As Integer
            ' Counts the other bookmarks with exactly this description; LIKE is not used here.
            Return Find("Description = ? AND BookMarkId <> ?", pDescription, pBookMarkId).Count
        End Function

        Function GetBookMarkMasterPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, sorting As String) As List(Of BLBookMarkMaster)
            ' pageIndex goes to Page as given, unlike GetAllBookmarkMaster, which first converts a
            ' start index.
            Return DataHelper.Page(Of BLBookMarkMaster)("SELECT * FROM BookMarkMaster WHERE Description LIKE ?", pageIndex, pageSize, recordCount, sorting, DataHelper.Contains(filterContition))
        End Function

        Function GetAllBookMark_WithDescription(p_Description As String) As List(Of BLBookMarkMaster)
            Return DataHelper.Query(Of BLBookMarkMaster)("SELECT * FROM BookMarkMaster WHERE Description LIKE ? ORDER BY Description", DataHelper.Contains(p_Description))
        End Function

        ''' Mapped: a checklist node (a subtemplate's question or observation) uses the bookmark.
        Function CheckBookmarkMapping(p_BookMarkId As Long) As Boolean
            ' Scalar gives Nothing when the join finds no row, so any matching CheckListConfig
            ' node makes this True. The link is by description text, not by id.
            Return DataHelper.Scalar("SELECT 1 FROM CheckListConfig JOIN BookMarkMaster b ON BookMark = b.Description WHERE BookMarkId = ?", p_BookMarkId) IsNot Nothing
        End Function
    End Class
End Namespace
