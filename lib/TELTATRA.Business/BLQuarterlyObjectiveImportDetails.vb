Namespace TELTATRA.Business
    ''' <summary>
    ''' Reads the per-user detail rows of one quarterly objective import.
    ''' </summary>
    Public Class BLQuarterlyObjectiveImportDetails
        Function GetImportQuarterlyRecordsDetails(importId As Long, page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of QuarterlyObjectiveImportDetails)
            ' The parameters bind in order: the import id first, then the user-name pattern.
            ' DataHelper.Page sets count.
            Return DataHelper.Page(Of QuarterlyObjectiveImportDetails)("SELECT * FROM QuarterlyObjectiveImportDetails WHERE QuarterlyObjectiveImportId = ? AND UserName LIKE ?", page, size, count, "UserName", importId, DataHelper.Contains(filter))
        End Function
    End Class
End Namespace
