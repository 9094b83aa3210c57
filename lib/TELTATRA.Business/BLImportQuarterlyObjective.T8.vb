Namespace TELTATRA.Business
    Partial Public Class BLImportQuarterlyObjective
        ''' The saved file holds "user name;objective" lines; a quarter already imported (not rolled back) is refused.
        Function QuarterlyObjectiveImport(clientId As Integer, verticalId As Integer, languageId As Integer, year As String, quarter As String, quarterValue As Integer, filePath As String, filenameWithoutExtension As String, fileExtension As String, savedFilename As String, loginUserId As Integer, ByRef messageKeyCode As String) As Boolean
            Dim fullPath = Path.Combine(filePath, savedFilename)
            If Not File.Exists(fullPath) Then messageKeyCode = "FileNotFound" : Return False
            If CInt(DataHelper.Scalar("SELECT count(*) FROM QuarterlyObjectiveImport WHERE ClientId = ? AND VerticalId = ? AND Year = ? AND Quarter = ? AND Status IS NOT ?", clientId, verticalId, year, quarter, "RolledBack")) > 0 Then messageKeyCode = "RecordAlreadyExists" : Return False
            Dim importId = DataHelper.Scalar("INSERT INTO QuarterlyObjectiveImport (ClientId, VerticalId, FileName, ImportDate, Status, Year, Quarter, QuarterValue) VALUES (?, ?, ?, ?, ?, ?, ?, ?); SELECT last_insert_rowid()",
                clientId, verticalId, filenameWithoutExtension & fileExtension, DateTime.Now, "Imported", year, quarter, quarterValue)
            For Each fields In File.ReadAllLines(fullPath).Select(Function(line) line.Split(";"c)).Where(Function(objective) objective.Length >= 2)
                DataHelper.Execute("INSERT INTO QuarterlyObjectiveImportDetails (QuarterlyObjectiveImportId, UserName, Objective) VALUES (?, ?, ?)", importId, fields(0).Trim(), CInt(fields(1)))
            Next
            messageKeyCode = "RecordSavedSuccessfully"
            Return True
        End Function
    End Class
End Namespace
