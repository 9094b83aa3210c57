Namespace TELTATRA.Business
    Public Class BLImportInspection
        ''' The saved file lists one object name a line (first ;-field); without isMultipleShopProcess only establishmentName is taken.
        ''' Each object (added under the entity when new) gets an opened inspection on scheduleDate, logged under this import.
        Function InspectionImport(clientId As Integer, verticalId As Integer, languageId As Integer, productId As Integer, checklistId As Integer, filePath As String, filenameWithoutExtension As String, fileExtension As String, savedFilename As String, entityId As Long, establishmentName As String, scheduleDate As DateTime, isMultipleShopProcess As Boolean, loginUserId As Integer, ByRef messageKeyCode As String) As Boolean
            Dim fullPath = Path.Combine(filePath, savedFilename)
            ' A missing file ends the import before anything is logged or written.
            If Not File.Exists(fullPath) Then messageKeyCode = "FileNotFound" : Return False
            ' In multi-shop mode each line's first ;-field is trimmed and blank ones dropped, so
            ' "North shop ; x" gives "North shop"; otherwise the single establishmentName is used
            ' as given.
            Dim names = If(isMultipleShopProcess, File.ReadAllLines(fullPath).Select(Function(line) line.Split(";"c)(0).Trim()).Where(Function(name) name <> "").ToArray(), {establishmentName})
            ' The log row is written first so its last_insert_rowid id can tag every inspection
            ' below; it is written even where no names remain.
            Dim importId = DataHelper.Scalar("INSERT INTO ScheduleImportLog (FileName, ImportDate) VALUES (?, ?); SELECT last_insert_rowid()", filenameWithoutExtension & fileExtension, DateTime.Now)
            For Each name In names
                ' The two-argument If evaluates the INSERT only when the lookup under this entity
                ' returns nothing, so a name listed twice yields one object but two inspections.
                Dim objectId = If(DataHelper.Scalar("SELECT establishmentId FROM Establishment WHERE entityId = ? AND establishmentName = ?", entityId, name),
                    DataHelper.Scalar("INSERT INTO Establishment (clientId, verticalId, entityId, establishmentName, createdBy) VALUES (?, ?, ?, ?, ?); SELECT last_insert_rowid()", clientId, verticalId, entityId, name, loginUserId))
                DataHelper.Execute("INSERT INTO Schedule (clientId, verticalId, establishmentId, checklistId, productId, scheduleDate, status, createdBy, ScheduleImportLogId) VALUES (?, ?, ?, ?, ?, ?, ?, ?, ?)",
                    clientId, verticalId, objectId, checklistId, productId, scheduleDate, "Opened", loginUserId, importId)
            Next
            messageKeyCode = "RecordSavedSuccessfully"
            Return True
        End Function

        ''' Removes the import's inspections of the client and its log; False where it had none.
        Function DeleteImportInspectionRecords(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, importId As Long, attributesFamilyId As Long) As Boolean
            ' Only inspections of this client and vertical are removed; their count decides the
            ' result.
            Dim deleted = DataHelper.Execute("DELETE FROM Schedule WHERE ScheduleImportLogId = ? AND clientId = ? AND verticalId = ?", importId, clientId, verticalId)
            ' The log row goes only once no inspection still points at it, such as ones of another
            ' client or vertical.
            DataHelper.Execute("DELETE FROM ScheduleImportLog WHERE ScheduleImportLogId = ? AND NOT EXISTS (SELECT 1 FROM Schedule WHERE ScheduleImportLogId = ?)", importId, importId)
            Return deleted > 0
        End Function
    End Class
End Namespace
