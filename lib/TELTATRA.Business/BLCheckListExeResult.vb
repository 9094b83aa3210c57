Namespace TELTATRA.Business
    ''' An answer's (dbDetailsId) line in its execution's result view.
    Public Class BLCheckListExeResult
        Property dbID As Long
        Property dbDetailsId As Long
        Property dbResultText As String
        Property dbBookmark As String

        Function UpdateResultview(item As BLCheckListExeResult) As Long
            ' Gives the item's id where a row was updated, else 0.
            Return If(DataHelper.Update("CheckListExeResult", item) = 0, 0, item.dbID)
        End Function

        Function InsertAndUpdateResultview(items As List(Of BLCheckListExeResult)) As Long
            ' Every item is saved, and the count is of saves giving an id above 0. A failed save
            ' doesn't stop the rest.
            Return items.LongCount(Function(r) DataHelper.Save("CheckListExeResult", r) > 0)
        End Function

        Function UpdateBookmarkInCheckListResult(item As BLCheckListExeResult) As Boolean
            ' Changes only the bookmark of row dbID; the item's other fields are ignored.
            Return DataHelper.Execute("UPDATE CheckListExeResult SET dbBookmark = ? WHERE dbID = ?", item.dbBookmark, item.dbID) > 0
        End Function
    End Class
End Namespace
