Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLObjectSubCategory
        Inherits IdRecord(Of ObjectSubCategory)

        Function GetSubCategorybyID(ID As Long) As ObjectSubCategory
            Return ById(ID)
        End Function

        ''' Returns the id; 0 where its category has another subcategory of that description.
        Function SaveSubCategory(obj As ObjectSubCategory) As Long
            ' A description clashes only with another subcategory of the same category; obj.ID is
            ' left out of the check so saving a row unchanged does not count against itself, and a
            ' clash returns 0 without saving.
            Return If(Rows("ID_ObjectCategory = ? AND Description = ? AND ID <> ?", obj.ID_ObjectCategory, obj.Description, obj.ID).Any(), 0, Save(obj))
        End Function

        ''' The subcategories of the category ID_LocationMaster.
        Function GetAllObjectSubCategoryPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ID_LocationMaster As Long, ByRef RecordCount As Long) As List(Of ObjectSubCategory)
            ' ID_LocationMaster is bound as the value of the fixed ID_ObjectCategory condition,
            ' after the search and paging arguments.
            Return JtPage("ID_ObjectCategory = ?", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount, ID_LocationMaster)
        End Function

        Function DeleteSubCategory(ID As Long) As Boolean
            Return Delete(ID)
        End Function
    End Class
End Namespace
