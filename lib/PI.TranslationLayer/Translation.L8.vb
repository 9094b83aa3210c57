Namespace PI.TranslationLayer
    Partial Public Class Translation
        Private Shared Function VisibleTexts(clientId As Long, verticalId As Long, languageId As Long, isMobile As Boolean, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of Translation)
            Dim count As Long
            Dim texts = VisiblePage(clientId, verticalId, languageId, isMobile, "", startIndex, pageSize, count)
            recordCount = CInt(count)
            Return texts.Select(Function(text) New Translation With {.Id = text.Id, .ClientId = text.ClientId, .VerticalId = text.VerticalId, .LanguageId = text.LanguageId, .IsMobile = text.IsMobile, .DeviceType = text.DeviceType, .ResourceKey = text.ResourceKey, .ResourceValue = text.ResourceValue}).ToList()
        End Function

        ''' The web texts the client sees.
        Function GetAllTranslations(clientId As Long, verticalId As Long, languageId As Long, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of Translation)
            Return VisibleTexts(clientId, verticalId, languageId, False, startIndex, pageSize, recordCount)
        End Function

        ''' The mobile (iPad) texts the client sees.
        Function GetAllIPadTranslations(clientId As Long, verticalId As Long, languageId As Long, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of Translation)
            Return VisibleTexts(clientId, verticalId, languageId, True, startIndex, pageSize, recordCount)
        End Function
    End Class
End Namespace
