Namespace TELTATRA.Business
    Public Class BLTechnicoType
        Inherits ConfigRecord(Of BLTechnicoType)
        Property TechnicoTypeId As Long
        Property Description As String

        Shared Function GetAllTechnicoTypes() As List(Of BLTechnicoType)
            ' The condition "1" matches every row, and the ORDER BY in the condition text sorts
            ' them by Description. Members of this class are Shared, so no instance is needed.
            Return Rows("1 ORDER BY Description")
        End Function

        Shared Function InsertTechnicoType(item As BLTechnicoType) As String
            ' UpdateTechnicoType delegates here, so both paths pass the Description duplicate
            ' count to SaveMessage.
            Return SaveMessage(item, CheckDuplicationForTechnicoTypes(item.Description, item.TechnicoTypeId))
        End Function

        Shared Function UpdateTechnicoType(item As BLTechnicoType) As String
            Return InsertTechnicoType(item)
        End Function

        Shared Function GetTechnicoType(TechnicoTypeId As Long) As BLTechnicoType
            Return ById(TechnicoTypeId).FirstOrDefault()
        End Function

        Shared Function DeleteTechnicoType(TechnicoTypeId As Long) As String
            Return DeleteRecord(TechnicoTypeId)
        End Function

        Shared Function FilterTechnicoType(description As String) As List(Of BLTechnicoType)
            ' description is passed through DataHelper.Contains before the LIKE comparison on
            ' Description.
            Return Rows("Description LIKE ?", DataHelper.Contains(description))
        End Function

        Shared Function CheckDuplicationForTechnicoTypes(description As String, TechnicoTypeId As Integer) As Integer
            ' The duplicate test is exact Description equality, with the type's own id passed
            ' along.
            Return CountOthers(TechnicoTypeId, "Description = ?", description)
        End Function

        ''' Rows from the zero-based jtStartIndex on; pageCount gets the number of pages of jtPageSize rows.
        Shared Function GetPagingTechnicoTypes(jtStartIndex As Integer, jtPageSize As Integer, ByRef pageCount As Integer, name As String, jtSorting As String) As List(Of BLTechnicoType)
            ' The same Contains-wrapped LIKE filter is used here. pageCount comes back from
            ' PageFrom as a row total, because the next line divides it by the page size.
            Dim result = DataHelper.PageFrom(Of BLTechnicoType)("SELECT * FROM TechnicoType WHERE Description LIKE ?", jtStartIndex, jtPageSize, pageCount, jtSorting, DataHelper.Contains(name))
            ' Converts rows to pages, rounded up: 45 rows at 20 per page gives 2.25, ceiling 3.
            ' The Double from Math.Ceiling is narrowed back into the Integer pageCount.
            pageCount = Math.Ceiling(pageCount / jtPageSize)
            Return result
        End Function
    End Class
End Namespace
