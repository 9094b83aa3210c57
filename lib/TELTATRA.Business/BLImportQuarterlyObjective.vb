Namespace TELTATRA.Business
    Public Class BLImportQuarterlyObjective
        Private Const OfClient = " IN (SELECT QuarterlyObjectiveImportId FROM QuarterlyObjectiveImport WHERE QuarterlyObjectiveImportId = ? AND ClientId = ? AND VerticalId = ?"

        Function GetImportedDataByPaging(clientId As Integer, languageId As Integer, verticalId As Integer, page As Integer, size As Integer, ByRef count As Integer, filter As String, from As Date, until As Date) As List(Of QuarterlyObjectiveImport)
            Return DataHelper.Page(Of QuarterlyObjectiveImport)("SELECT * FROM QuarterlyObjectiveImport WHERE ClientId = ? AND VerticalId = ? AND FileName LIKE ? AND date(ImportDate) BETWEEN date(?) AND date(?) ORDER BY ImportDate DESC", page, size, count, Nothing, clientId, verticalId, DataHelper.Contains(filter), from, until)
        End Function

        ''' False where the import has no objectives.
        Function DeleteImportQuarterlyRecordsDetails(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, importId As Long) As Boolean
            Return DataHelper.Execute("DELETE FROM QuarterlyObjectiveImportDetails WHERE QuarterlyObjectiveImportId" & OfClient & ")", importId, clientId, verticalId) > 0
        End Function

        ''' False where the import is unknown or already rolled back.
        Function DoRollBack(userId As Integer, clientId As Integer, verticalId As Integer, languageId As Integer, importId As Integer) As Boolean
            If DataHelper.Execute("UPDATE QuarterlyObjectiveImport SET Status = ? WHERE QuarterlyObjectiveImportId" & OfClient & " AND Status IS NOT ?)", "RolledBack", importId, clientId, verticalId, "RolledBack") = 0 Then Return False
            DeleteImportQuarterlyRecordsDetails(clientId, languageId, verticalId, userId, importId)
            Return True
        End Function
    End Class
End Namespace
