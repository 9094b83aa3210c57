Namespace TELTATRA.Business
    Public Class ScheduleImportLog
        Property ScheduleImportLogId As Long
        Property FileName As String
        Property ImportDate As Date

        Function GetImportedDataByPaging(page As Integer, size As Integer, ByRef count As Integer, filter As String, from As Date, until As Date) As List(Of ScheduleImportLog)
            ' An inclusive day-level range on ImportDate, newest first. The values follow
            ' placeholder order: the name pattern, from, until.
            Return DataHelper.Page(Of ScheduleImportLog)("SELECT * FROM ScheduleImportLog WHERE FileName LIKE ? AND date(ImportDate) BETWEEN date(?) AND date(?) ORDER BY ImportDate DESC", page, size, count, Nothing, DataHelper.Contains(filter), from, until)
        End Function

        ''' The inspections the import (0: any) brought; filterResult 1: with a result, 2: without; reInspection: re-inspections only. The counts: inspections, projects and objects of those rows.
        Function GetProjectImportedPaging(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, statusField As Integer, dateValue As String, ByRef scheduleCount As Integer, ByRef projectCount As Integer, ByRef objectCount As Integer,
                                          pProjectId As Integer, filterResult As Integer, txtRefrencia As String, addressFilter As String, importId As Long, reInspection As Boolean) As List(Of BLProjectsList)
            ' Listing's own placeholder takes the first value, the filterContition pattern, and ?
            ' IN (0, column) turns a filter off with 0. filterResult maps a row with an
            ' InspectionResult to 2 - 1 = 1 and one without to 2 - 0 = 2. dateValue is a prefix of
            ' the scheduleDate text, and Nothing matches all. reInspection False keeps every row.
            Dim sql = BLProjectsList.Listing & "ScheduleImportLogId > 0 AND ? IN (0, ScheduleImportLogId) AND ? IN (0, StatusID) AND ifnull(scheduleDate, '') LIKE ? || '%' AND ? IN (0, v.entityId) AND ? IN (0, 2 - (ifnull(InspectionResult, '') <> '')) " &
                "AND ifnull(scheduleCode, '') LIKE ? AND ifnull(o.address, '') LIKE ? AND (NOT ? OR parentScheduleId > 0)"
            Dim values = {DataHelper.Contains(filterContition), importId, statusField, If(dateValue, ""), pProjectId, filterResult, DataHelper.Contains(txtRefrencia), DataHelper.Contains(addressFilter), reInspection}
            ' The counts cover the whole filtered set, not just the page; the outer query needs
            ' Listing's columns named entityId and establishmentId.
            Dim counts = DataHelper.Table("SELECT count(*), count(DISTINCT entityId), count(DISTINCT establishmentId) FROM (" & sql & ")", values).Rows(0)
            scheduleCount = counts(0) : projectCount = counts(1) : objectCount = counts(2)
            ' The same SQL and values run again, now paged and sorted by scheduleDate.
            Return DataHelper.Page(Of BLProjectsList)(sql, pageIndex, pageSize, recordCount, "scheduleDate", values)
        End Function
    End Class
End Namespace
