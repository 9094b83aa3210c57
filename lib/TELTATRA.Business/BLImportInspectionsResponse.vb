Namespace TELTATRA.Business
    Public Class BLImportInspectionsResponse
        ''' sourceFile holds "question id;scale;observations" lines, answers of the client's inspection scheduleId
        ''' (only the questions uniqueIdentifierIds lists, comma-separated, where it lists any).
        Function ImportInspections(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, productId As Integer, checklistId As Integer, scheduleId As Integer, activityId As Long, uniqueIdentifierIds As String, filename As String, fileExtension As String, sourceFile As String, ByRef msgUpload As String) As Boolean
            If Not File.Exists(sourceFile) Then msgUpload = "FileNotFound" : Return False
            ' The inspection must belong to the client before any answer is written.
            If DataHelper.Scalar("SELECT scheduleId FROM Schedule WHERE scheduleId = ? AND clientId = ?", scheduleId, clientId) Is Nothing Then msgUpload = "RecordNotFound" : Return False
            ' The inspection's existing execution is reused; the INSERT runs only where the lookup
            ' returns nothing.
            Dim executionId = If(DataHelper.Scalar("SELECT ID FROM ChecklistExecution WHERE ID_CH_tblAgendamentor = ?", scheduleId),
                DataHelper.Scalar("INSERT INTO ChecklistExecution (ID_CH_tblAgendamentor, ID_PI_Checklist, StartDate) VALUES (?, ?, ?); SELECT last_insert_rowid()", scheduleId, checklistId, DateTime.Now))
            ' A null list becomes empty; "12, 15,," yields 12 and 15, and an empty list means no
            ' question filter.
            Dim questionIds = If(uniqueIdentifierIds, "").Split(","c).Select(Function(questionId) questionId.Trim()).Where(Function(questionId) questionId <> "").ToList()
            ' Lines with fewer than two fields are skipped; question ids are compared as trimmed
            ' text, so "012" does not match "12".
            For Each fields In File.ReadAllLines(sourceFile).Select(Function(line) line.Split(";"c)).Where(Function(answer) answer.Length >= 2 AndAlso (questionIds.Count = 0 OrElse questionIds.Contains(answer(0).Trim())))
                ' Each accepted line adds a detail row; observations are Nothing where the third
                ' field is absent, and nothing here checks for an earlier answer to the same
                ' question.
                DataHelper.Execute("INSERT INTO ChecklistExecutionDetails (ID_PI_ChecklistExecution, ID_PI_ChecklistConfiguration, Scale, Observations, UserID) VALUES (?, ?, ?, ?, ?)",
                    executionId, fields(0).Trim(), fields(1).Trim(), If(fields.Length > 2, fields(2).Trim(), Nothing), userId)
            Next
            msgUpload = "RecordSavedSuccessfully"
            Return True
        End Function
    End Class
End Namespace
