Namespace TELTATRA.Business
    Public Class BLImportQuarterlyObjective
        ''' <summary>
        ''' Restricts an import id to one owned by the client and vertical; it binds importId,
        ''' clientId and verticalId in that order and leaves its parenthesis open, so each caller
        ''' must close it, optionally adding conditions first.
        ''' </summary>
        Private Const OfClient = " IN (SELECT QuarterlyObjectiveImportId FROM QuarterlyObjectiveImport WHERE QuarterlyObjectiveImportId = ? AND ClientId = ? AND VerticalId = ?"

        Function GetImportedDataByPaging(clientId As Integer, languageId As Integer, verticalId As Integer, page As Integer, size As Integer, ByRef count As Integer, filter As String, from As Date, until As Date) As List(Of QuarterlyObjectiveImport)
            ' date() drops the time, so both bounds take whole days; newest imports come first.
            Return DataHelper.Page(Of QuarterlyObjectiveImport)("SELECT * FROM QuarterlyObjectiveImport WHERE ClientId = ? AND VerticalId = ? AND FileName LIKE ? AND date(ImportDate) BETWEEN date(?) AND date(?) ORDER BY ImportDate DESC", page, size, count, Nothing, clientId, verticalId, DataHelper.Contains(filter), from, until)
        End Function

        ''' False where the import has no objectives.
        Function DeleteImportQuarterlyRecordsDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, importId As Long) As Boolean
            ' The closing parenthesis completes OfClient's subquery.
            Return DataHelper.Execute("DELETE FROM QuarterlyObjectiveImportDetails WHERE QuarterlyObjectiveImportId" & OfClient & ")", importId, clientId, verticalId) > 0
        End Function

        ''' False where the import is unknown or already rolled back.
        Function DoRollBack(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, importId As Integer) As Boolean
            ' IS NOT also treats a NULL status as not rolled back; a second call updates nothing
            ' and returns False, and details are deleted only after the status changes.
            If DataHelper.Execute("UPDATE QuarterlyObjectiveImport SET Status = ? WHERE QuarterlyObjectiveImportId" & OfClient & " AND Status IS NOT ?)", "RolledBack", importId, clientId, verticalId, "RolledBack") = 0 Then Return False
            ' Its result is ignored, so an import without objectives still rolls back as True.
            DeleteImportQuarterlyRecordsDetails(clientId, languageId, verticalId, userId, importId)
            Return True
        End Function

        ''' The saved file holds "user name;objective" lines; a quarter already imported (not rolled back) is refused.
        Function QuarterlyObjectiveImport(clientId As Integer, verticalId As Integer, languageId As Integer, year As String, quarter As String, quarterValue As Integer, filePath As String, filenameWithoutExtension As String, fileExtension As String, savedFilename As String, loginUserId As Integer, ByRef messageKeyCode As String) As Boolean
            Dim fullPath = Path.Combine(filePath, savedFilename)
            If Not File.Exists(fullPath) Then messageKeyCode = "FileNotFound" : Return False
            ' Only imports not rolled back block the year and quarter, so a rolled-back quarter
            ' can be imported again.
            If CInt(DataHelper.Scalar("SELECT count(*) FROM QuarterlyObjectiveImport WHERE ClientId = ? AND VerticalId = ? AND Year = ? AND Quarter = ? AND Status IS NOT ?", clientId, verticalId, year, quarter, "RolledBack")) > 0 Then messageKeyCode = "RecordAlreadyExists" : Return False
            Dim importId = DataHelper.Scalar("INSERT INTO QuarterlyObjectiveImport (ClientId, VerticalId, FileName, ImportDate, Status, Year, Quarter, QuarterValue) VALUES (?, ?, ?, ?, ?, ?, ?, ?); SELECT last_insert_rowid()",
                clientId, verticalId, filenameWithoutExtension & fileExtension, DateTime.Now, "Imported", year, quarter, quarterValue)
            ' Lines with fewer than two fields are skipped; a non-numeric objective makes CInt
            ' throw, ending the loop at that line.
            For Each fields In File.ReadAllLines(fullPath).Select(Function(line) line.Split(";"c)).Where(Function(objective) objective.Length >= 2)
                DataHelper.Execute("INSERT INTO QuarterlyObjectiveImportDetails (QuarterlyObjectiveImportId, UserName, Objective) VALUES (?, ?, ?)", importId, fields(0).Trim(), CInt(fields(1)))
            Next
            messageKeyCode = "RecordSavedSuccessfully"
            Return True
        End Function
    End Class
End Namespace
