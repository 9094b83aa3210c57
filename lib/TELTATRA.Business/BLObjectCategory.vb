Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLObjectCategory
        Inherits IdRecord(Of ObjectCategory)

        Function GetCategorybyID(ID As Long) As ObjectCategory
            Return ById(ID)
        End Function

        Function GetAllObjectCategoryPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ObjectCategory)
            ' The where text "1" adds no filter; Search and paging narrow the rows.
            Return JtPage("1", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        End Function

        ''' Returns the id; 0 where another category has that description.
        Function SaveCategory(obj As ObjectCategory) As Long
            ' Descriptions are unique across all categories: with 4 "Pumps" saved, a new "Pumps"
            ' returns 0, while saving 4 itself passes since ID <> 4 skips it.
            Return If(Rows("Description = ? AND ID <> ?", obj.Description, obj.ID).Any(), 0, Save(obj))
        End Function

        ''' The category goes with its subcategories.
        Function DeleteCategory(ID As Long) As Boolean
            ' Subcategories are deleted first and stay deleted even when the category delete
            ' returns False.
            DataHelper.Execute("DELETE FROM ObjectSubCategory WHERE ID_ObjectCategory = ?", ID)
            Return Delete(ID)
        End Function
    End Class
End Namespace
