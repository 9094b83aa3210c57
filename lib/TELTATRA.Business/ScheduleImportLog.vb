Namespace TELTATRA.Business
    Public Class ScheduleImportLog
        Property ScheduleImportLogId As Long
        Property FileName As String
        Property ImportDate As Date

        Function GetImportedDataByPaging(page As Integer, size As Integer, ByRef count As Integer, filter As String, from As Date, until As Date) As List(Of ScheduleImportLog)
            Return DataHelper.Page(Of ScheduleImportLog)("SELECT * FROM ScheduleImportLog WHERE FileName LIKE ? AND date(ImportDate) BETWEEN date(?) AND date(?) ORDER BY ImportDate DESC", page, size, count, Nothing, DataHelper.Contains(filter), from, until)
        End Function
    End Class
End Namespace
