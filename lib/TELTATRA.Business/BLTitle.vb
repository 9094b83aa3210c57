Namespace TELTATRA.Business
    Public Class BLTitle
        Inherits ConfigRecord(Of BLTitle)
        Property TitleId As Long
        Property Description As String

        Function SaveTitle(title As BLTitle, ByRef messageKey As String) As Long
            ' The Description duplicate count goes to SaveRecord, which receives messageKey by
            ' reference. Its Long result is this method's return value.
            Return SaveRecord(title, CountOthers(title.TitleId, "Description = ?", title.Description), messageKey)
        End Function

        Function GetTitle(id As Long) As BLTitle
            Return ById(id).FirstOrDefault()
        End Function

        Function DeleteTitle(id As Long) As Long
            Return DeleteRows(id)
        End Function

        Function GetTitlePagingData(page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLTitle)
            ' The sort is always Description, whatever the caller wants; page and size are passed
            ' as given.
            Return PageOf(page, size, count, "Description", filter)
        End Function

        Function GetAllTitle() As List(Of BLTitle)
            Return Rows("1 ORDER BY Description")
        End Function
    End Class
End Namespace
