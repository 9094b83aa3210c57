Namespace TELTATRA.Business
    Public Class BLCheckList
        ''' An executed checklist stays; from its configuration only the questions go.
        Function DeleteCheckList(clientId As Integer, verticalId As Integer, languageId As Integer, checklistId As Integer, isFromChecklistConfiguration As Boolean) As Boolean
            ' Any answer recorded against one of the checklist's questions blocks the whole delete
            ' before anything is removed.
            If CheckCheckListExecutionDetailDependencyRecords(checklistId) Then Return False
            ' The questions and their observations go whatever the flag says. The Checklist row is
            ' deleted only when the flag is False, and then that delete alone decides the result.
            Dim deleted = New BLChecklistConfiguration().DeleteChecklistConfigurationsByChecklistId(checklistId)
            Return If(isFromChecklistConfiguration, deleted, DataHelper.Execute("DELETE FROM Checklist WHERE checklistId = ? AND clientId = ?", checklistId, clientId) > 0)
        End Function

        ''' Has questions, is no template yet.
        Function ValidateChecklistConvertToTemplate(clientId As Integer, verticalId As Integer, languageId As Integer, checklistId As Integer) As Boolean
            ' ifnull treats a NULL IsTemplate as not a template. The IN subquery requires at least
            ' one CheckListConfig row for the checklist.
            Return DataHelper.Scalar("SELECT count(*) FROM Checklist WHERE checklistId = ? AND clientId = ? AND NOT ifnull(IsTemplate, 0) AND checklistId IN (SELECT ID_PI_Checklist FROM CheckListConfig)", checklistId, clientId) > 0
        End Function

        Function CheckCheckListExecutionDetailDependencyRecords(checklistId As Integer) As Boolean
            ' A checklist counts as executed when any ChecklistExecutionDetails row points at one
            ' of its CheckListConfig ids.
            Return DataHelper.Scalar("SELECT count(*) FROM ChecklistExecutionDetails WHERE ID_PI_ChecklistConfiguration IN (SELECT ID FROM CheckListConfig WHERE ID_PI_Checklist = ?)", checklistId) > 0
        End Function

        ''' The client's checklists set for, or inspected on, the project's objects.
        Function GetProjectObjectsChecklists(userId As Integer, clientId As Integer, verticalId As Integer, projectId As Long) As List(Of Checklist)
            ' Two routes joined by OR: checklists assigned to a project object through
            ' ObjectChecklistSettings, and checklists used by a Schedule of such an object. Both
            ' filter Checklist rather than joining to it, so a checklist found both ways appears
            ' once. projectId is bound to both subqueries.
            Return DataHelper.Query(Of Checklist)("SELECT * FROM Checklist WHERE clientId = ? AND (checklistId IN (SELECT s.ChecklistID FROM ObjectChecklistSettings s JOIN Establishment o ON o.establishmentId = s.ObjectID WHERE o.entityId = ?) " &
                "OR checklistId IN (SELECT s.checklistId FROM Schedule s JOIN Establishment o ON o.establishmentId = s.establishmentId WHERE o.entityId = ?)) ORDER BY checklistName", clientId, projectId, projectId)
        End Function
    End Class

    Public Class BLChecklistConfiguration
        Function GetParentNameById(id As Long) As String
            Return DataHelper.Scalar("SELECT Description FROM CheckListConfig WHERE ID = ?", id)
        End Function

        Function DeleteChecklistConfigurationsByChecklistId(checklistId As Integer) As Boolean
            ' The ids of the checklist's questions, shared by both deletes.
            Const Questions = " IN (SELECT ID FROM CheckListConfig WHERE ID_PI_Checklist = ?)"
            ' Observations go first, while the question ids they refer to still exist; after the
            ' next delete this subquery would match nothing. Only the question delete decides the
            ' result, so a checklist without questions returns False.
            DataHelper.Execute("DELETE FROM CheckListConfiqObser WHERE ID_PI_ChecklistConfiguration" & Questions, checklistId)
            Return DataHelper.Execute("DELETE FROM CheckListConfig WHERE ID" & Questions, checklistId) > 0
        End Function
    End Class

    Public Class BLImportChecklist
        ''' The .csv or .txt file holds a question a line.
        Function SaveImportChecklist(clientId As Integer, verticalID As Integer, languageID As Integer, description As String, productId As Integer, fromChecklistId As Integer, strFilePath As String, filenamewithoutExtension As String, fileExtension As String, savedFilename As String, loginUserId As Integer, isTemplate As Boolean, ByRef messageKeyCode As String, ByRef newChecklistId As Long) As Boolean
            Dim filePath = Path.Combine(strFilePath, savedFilename)
            messageKeyCode = "InvalidFile"
            ' The extension test ignores case, so .CSV passes. messageKeyCode is set before each
            ' check, so a False return carries its reason.
            If Not {".csv", ".txt"}.Contains(fileExtension.ToLower()) OrElse Not File.Exists(filePath) Then Return False
            messageKeyCode = "RecordAlreadyExists"
            ' The checklist name must be unique within the client.
            If DataHelper.Scalar("SELECT count(*) FROM Checklist WHERE clientId = ? AND checklistName = ?", clientId, description) > 0 Then Return False
            ' The insert and last_insert_rowid run as one command, so the new id comes back in the
            ' same call and reaches the caller through ByRef.
            newChecklistId = DataHelper.Scalar("INSERT INTO Checklist (clientId, checklistName, TemplateChecklistId, IsTemplate, CreatedBy) VALUES (?, ?, ?, ?, ?); SELECT last_insert_rowid()", clientId, description, fromChecklistId, isTemplate, loginUserId)
            DataHelper.Execute("INSERT INTO ChecklistManagement (ProductId, ChecklistId) VALUES (?, ?)", productId, newChecklistId)
            Dim sortOrder = 0
            ' Blank and whitespace-only lines are skipped and take no sort number. Each kept line
            ' becomes a top-level question (ParentId 0) in file order. For example, lines "A", ""
            ' and " B " give A with SortOrder 1 and B with 2.
            For Each question In File.ReadAllLines(filePath).Where(Function(line) line.Trim() <> "")
                sortOrder += 1
                DataHelper.Execute("INSERT INTO CheckListConfig (ID_PI_Checklist, ParentId, Description, SortOrder) VALUES (?, 0, ?, ?)", newChecklistId, question.Trim(), sortOrder)
            Next
            messageKeyCode = "RecordSavedSuccessfully"
            Return True
        End Function
    End Class
End Namespace
