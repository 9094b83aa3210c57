Namespace TELTATRA.Business
    Public Class BLTranslation
        ''' The default (client 0) mobile texts.
        Function GetTranslations(verticalId As Long, languageId As Long, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of PI.TranslationLayer.Translation)
            ' Only rows with IsMobile set are included, and SQLite treats any non-zero value as
            ' true. Rows are sorted by ResourceKey, and startIndex goes to PageFrom as the offset.
            Return DataHelper.PageFrom(Of PI.TranslationLayer.Translation)("SELECT * FROM Translation WHERE ClientId = 0 AND VerticalId = ? AND LanguageId = ? AND IsMobile", startIndex, PageSize, RecordCount, "ResourceKey", verticalId, languageId)
        End Function

        ''' Of each key of the device type, the client's own text, else the default one.
        Function GetTranslationsByType(clientId As Integer, verticalId As Long, languageId As Long, ui_Type As String, startIndex As Integer, PageSize As Integer, ByRef RecordCount As Integer) As List(Of PI.TranslationLayer.Translation)
            ' Relies on SQLite's bare-column rule: with max(ClientId) under GROUP BY, the other
            ' columns come from the row with the largest ClientId. For key Save with rows for
            ' clients 0 and 5, client 5's text is returned. clientId 0 leaves only the defaults.
            Return DataHelper.PageFrom(Of PI.TranslationLayer.Translation)("SELECT *, max(ClientId) FROM Translation WHERE ClientId IN (0, ?) AND VerticalId = ? AND LanguageId = ? AND DeviceType = ? GROUP BY ResourceKey", startIndex, PageSize, RecordCount, "ResourceKey", clientId, verticalId, languageId, ui_Type)
        End Function

        Function GetLanguages() As List(Of PI.TranslationLayer.DataLayer.Tables.Language)
            ' Lists the languages alphabetically by languageName.
            Return DataHelper.Query(Of PI.TranslationLayer.DataLayer.Tables.Language)("SELECT * FROM Language ORDER BY languageName")
        End Function

        Function GetVerticals() As List(Of PI.TranslationLayer.DataLayer.Tables.Vertical)
            ' Lists the verticals alphabetically by verticalName.
            Return DataHelper.Query(Of PI.TranslationLayer.DataLayer.Tables.Vertical)("SELECT * FROM Vertical ORDER BY verticalName")
        End Function
    End Class
End Namespace
