Namespace TELTATRA.Business
    ''' <summary>
    ''' A text entered for a placeholder and kept in SortNo order; clashes are counted on the
    ''' placeholder and the description together.
    ''' </summary>
    Public Class BLParseText
        Inherits ConfigRecord(Of BLParseText)
        Property ParseTextId As Long
        Property PlaceHolderText As String
        Property Description As String
        Property SortNo As Long

        Function SaveParseText(parseText As BLParseText, ByRef messageKey As String) As Long
            ' A clash is another row with the same PlaceHolderText and the same Description; the
            ' same description under a different placeholder does not count.
            Return SaveRecord(parseText, CountOthers(parseText.ParseTextId, "PlaceHolderText = ? AND Description = ?", parseText.PlaceHolderText, parseText.Description), messageKey)
        End Function

        Function GetParseText(id As Long) As BLParseText
            Return ById(id).FirstOrDefault()
        End Function

        Function DeleteParse(id As Long) As Long
            Return DeleteRows(id)
        End Function

        Function GetParsePagingData(page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLParseText)
            Return PageOf(page, size, count, "SortNo", filter)
        End Function

        ''' The highest SortNo of the placeholder's other texts.
        Function GetMaxSortNo(id As Long, placeHolder As String) As Long
            ' Without ifnull, max would give NULL for a placeholder with no other texts, and CLng
            ' would throw. Example: siblings at 2 and 5, asked for the text at 5, returns 2.
            Return CLng(DataHelper.Scalar("SELECT ifnull(max(SortNo), 0) FROM ParseText WHERE PlaceHolderText = ? AND ParseTextId <> ?", placeHolder, id))
        End Function
    End Class
End Namespace
