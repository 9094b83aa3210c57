Namespace PI.TranslationLayer
    ''' A client sees its own text of a key, else the default (client 0's).
    Partial Public Class Translation
        Property Id As Long
        Property ClientId As Long
        Property VerticalId As Long
        Property LanguageId As Long
        Property IsMobile As Boolean
        Property DeviceType As String
        Property ResourceKey As String
        Property ResourceValue As String

        Private Shared Function VisibleTexts(clientId As Long, verticalId As Long, languageId As Long, isMobile As Boolean, startIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As List(Of Translation)
            Dim count As Long
            Dim texts = VisiblePage(clientId, verticalId, languageId, isMobile, "", startIndex, pageSize, Nothing, count)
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

        Private Shared Function VisiblePage(clientId As Long, verticalId As Long, languageId As Long, isMobile As Boolean, condition As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long, ParamArray values As Object()) As List(Of Business.Translation)
            Return DataHelper.PageFrom(Of Business.Translation)("SELECT * FROM Translation t WHERE ClientId IN (0, ?) AND VerticalId = ? AND LanguageId = ? AND IsMobile = ? AND NOT EXISTS (SELECT 1 FROM Translation c WHERE t.ClientId = 0 AND c.ClientId = ? " &
                "AND c.VerticalId = t.VerticalId AND c.LanguageId = t.LanguageId AND c.IsMobile = t.IsMobile AND ifnull(c.DeviceType, '') = ifnull(t.DeviceType, '') AND c.ResourceKey = t.ResourceKey)" & condition, startIndex, pageSize, recordCount, If(String.IsNullOrEmpty(sorting), "ResourceKey", sorting), {CObj(clientId), verticalId, languageId, isMobile, clientId}.Concat(values).ToArray())
        End Function

        ''' Saves the text as the client's own of its key; returns its id.
        Private Shared Function SaveForClient(translation As Business.Translation, clientId As Long) As Long
            translation.ClientId = clientId
            translation.Id = Convert.ToInt64(DataHelper.Scalar("SELECT Id FROM Translation WHERE ClientId = ? AND VerticalId = ? AND LanguageId = ? AND IsMobile = ? AND ifnull(DeviceType, '') = ifnull(?, '') AND ResourceKey = ?", clientId, translation.VerticalId, translation.LanguageId, translation.IsMobile, translation.DeviceType, translation.ResourceKey))
            Return DataHelper.Save("Translation", translation)
        End Function

        Function GetReplaceTranslations(clientId As Long, verticalId As Long, languageId As Long, isMobile As Boolean, searchText As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of Business.Translation)
            Return VisiblePage(clientId, verticalId, languageId, isMobile, " AND ResourceValue LIKE ?", startIndex, pageSize, sorting, recordCount, DataHelper.Contains(searchText))
        End Function

        ''' In the texts of that page, as the client's own.
        Function ReplaceTranslations(clientId As Long, verticalId As Long, languageId As Long, isMobile As Boolean, searchText As String, replaceText As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As Boolean
            Dim found = GetReplaceTranslations(clientId, verticalId, languageId, isMobile, searchText, startIndex, pageSize, sorting, recordCount)
            For Each translation In found
                translation.ResourceValue = translation.ResourceValue.Replace(searchText, replaceText)
                SaveForClient(translation, clientId)
            Next
            Return found.Any()
        End Function

        ''' A line "key,value" a text, the client's own; uploadType 2: mobile texts. A description is imported once.
        Function SaveImportTranslation(clientId As Integer, verticalId As Integer, description As String, languageId As Integer, uploadType As Integer, strFilePath As String, filenamewithoutExtension As String, fileExtension As String, savedFilename As String, loginUserId As Integer, ByRef messageKeyCode As String, ByRef importTranslationId As Long) As Boolean
            If Convert.ToInt32(DataHelper.Scalar("SELECT count(*) FROM ImportTranslation WHERE ClientId = ? AND VerticalId = ? AND LanguageId = ? AND Description = ?", clientId, verticalId, languageId, description)) > 0 Then messageKeyCode = "RecordAlreadyExists" : Return False
            Dim filePath = Path.Combine(strFilePath, savedFilename)
            If Not File.Exists(filePath) Then messageKeyCode = "InvalidFile" : Return False
            Dim lines = File.ReadAllLines(filePath).Where(Function(line) line.Contains(","))
            importTranslationId = Convert.ToInt64(DataHelper.Scalar("INSERT INTO ImportTranslation (ClientId, VerticalId, LanguageId, Description, UploadType, FileName, CreatedBy, ImportDate) VALUES (?, ?, ?, ?, ?, ?, ?, ?); SELECT last_insert_rowid()", clientId, verticalId, languageId, description, uploadType, savedFilename, loginUserId, Date.Now))
            For Each line In lines
                SaveForClient(New Business.Translation With {.VerticalId = verticalId, .LanguageId = languageId, .IsMobile = uploadType = 2, .ResourceKey = line.Split(","c)(0), .ResourceValue = line.Substring(line.IndexOf(","c) + 1)}, clientId)
            Next
            messageKeyCode = "RecordSavedSuccessfully"
            Return True
        End Function

        Function GetAllTranslations(clientId As Integer, verticalId As Integer, languageId As Integer, isMobile As Boolean, deviceType As String, searchText As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of Business.Translation)
            Return VisiblePage(clientId, verticalId, languageId, isMobile, " AND ifnull(?, '') IN ('', DeviceType) AND ResourceKey || '|' || ResourceValue LIKE ?", startIndex, pageSize, sorting, recordCount, deviceType, DataHelper.Contains(searchText))
        End Function

        Function SaveClientTranslations(id As Long, clientId As Integer, value As String, isIpad As Boolean) As Long
            Dim translation = GetTranslationById(id)
            If translation Is Nothing Then Return 0
            translation.ResourceValue = value
            translation.IsMobile = isIpad
            Return SaveForClient(translation, clientId)
        End Function

        Function SaveClientTranslationsForDeviceType(id As Long, clientId As Integer, verticalId As Integer, languageId As Integer, deviceType As String, key As String, value As String) As Long
            Return SaveForClient(New Business.Translation With {.VerticalId = verticalId, .LanguageId = languageId, .DeviceType = deviceType, .IsMobile = deviceType <> "WEB", .ResourceKey = key, .ResourceValue = value}, clientId)
        End Function

        Function GetTranslationById(id As Long) As Business.Translation
            Return DataHelper.QueryFirst(Of Business.Translation)("SELECT * FROM Translation WHERE Id = ?", id)
        End Function

        Shared Function GetString(resourceKey As String, defaultText As String) As String
            Return TELTATRA.Business.BaseBusiness.GetDBString(resourceKey, defaultText)
        End Function
    End Class
End Namespace
