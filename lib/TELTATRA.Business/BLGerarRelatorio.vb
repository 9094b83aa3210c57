Namespace TELTATRA.Business
    ''' A report generated from a checklist execution; its items name it in ParentId (0: a report).
    Public Class BLGerarRelatorio
        Inherits ConfigRecord(Of BLGerarRelatorio)
        Property ProjectId As Long
        Property ProjectName As String
        Property ProjectObjectId As Long
        Property ProjectObjectName As String
        Property ChecklistId As Long
        Property ChecklistName As String

        ''' <summary>
        ''' Key of the row; an item's ParentId holds its report's GerarRelatorioId.
        ''' </summary>
        Property GerarRelatorioId As Long
        Property ReportNumber As String
        Property CheckListExecutionId As Long
        Property AgendamentorId As Long
        Property ParentId As Long
        Property Description As String
        Property ReportDate As Date?

        Private Shared Function Duplicates(item As BLGerarRelatorio) As Integer
            ' The "? = 0" term is false for an item, so only a report is checked, for another
            ' report of the same execution.
            Return CountOthers(item.GerarRelatorioId, "CheckListExecutionId = ? AND ParentId = 0 AND ? = 0", item.CheckListExecutionId, item.ParentId)
        End Function

        Shared Function GetAllGerarRelatorioForCombo() As List(Of BLGerarRelatorio)
            ' Reports only, not items, sorted by number.
            Return Rows("ParentId = 0 ORDER BY ReportNumber")
        End Function

        Shared Function GetAllGerarRelatorio() As List(Of BLGerarRelatorio)
            ' A condition of 1 keeps every row, reports and items alike.
            Return Rows("1")
        End Function

        ''' Numbered year/sequence.
        Shared Function InsertGerarRelatorio(item As BLGerarRelatorio, ByRef strReportNumber As String) As String
            ' Cleared so the row is added as new.
            item.GerarRelatorioId = 0
            If Duplicates(item) > 0 Then Return "RecordAlreadyExists"
            ' A date the caller gives is kept; only a missing one takes the current time. Its year
            ' picks the number.
            item.ReportDate = If(item.ReportDate, BaseBusiness.GetCurrentDateTime())
            Dim year = item.ReportDate.Value.Year & "/"
            ' substr from position 6 skips a four-digit year and the slash, so where year Y holds
            ' numbers up to Y/0041 the next is Y/0042. A year with none starts at 0001, and past
            ' 9999 the number grows to five digits.
            strReportNumber = DataHelper.Scalar("SELECT ? || printf('%04d', ifnull(max(CAST(substr(ReportNumber, 6) AS INTEGER)), 0) + 1) FROM GerarRelatorio WHERE ReportNumber LIKE ?", year, year & "%")
            item.ReportNumber = strReportNumber
            Return SaveMessage(item, 0)
        End Function

        Shared Function UpdateGerarRelatorio(item As BLGerarRelatorio) As String
            ' An id of 0 is refused; otherwise the duplicate count goes to SaveMessage with the
            ' row.
            Return If(item.GerarRelatorioId = 0, "RecordNotFound", SaveMessage(item, Duplicates(item)))
        End Function

        Shared Function GetGerarRelatorio(GerarRelatorioId As Long) As List(Of BLGerarRelatorio)
            Return ById(GerarRelatorioId)
        End Function

        Shared Function DeleteGerarRelatorio(GerarRelatorioId As Long) As String
            ' The report's static content is removed before the rows.
            DataHelper.Execute("DELETE FROM StaticContent WHERE RptGenId = ?", GerarRelatorioId)
            ' Removes the report and every item whose ParentId names it. The "? <> 0" term stops
            ' an id of 0 from matching every report, since a report's ParentId is 0.
            Return DeleteWhere("? IN (GerarRelatorioId, ParentId) AND ? <> 0", GerarRelatorioId, GerarRelatorioId)
        End Function

        Shared Function GetGerarRelatorioPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, pAgendamentorStatus As Integer) As List(Of BLGerarRelatorio)
            ' The LEFT JOIN keeps reports with no schedule while the status is 0 (any), and a
            ' non-zero status drops them. ifnull keeps a null number or description from making
            ' the searched text null.
            Return DataHelper.Page(Of BLGerarRelatorio)("SELECT g.* FROM GerarRelatorio g LEFT JOIN Schedule ON scheduleId = AgendamentorId WHERE ParentId = 0 AND ? IN (0, StatusID) AND ifnull(ReportNumber, '') || ifnull(g.Description, '') LIKE ?",
                pageIndex, pageSize, recordCount, "ReportNumber", pAgendamentorStatus, DataHelper.Contains(filterCondition))
        End Function

        Shared Function GetRelatorioItemListPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, id As Integer) As List(Of BLGerarRelatorio)
            ' The items of report id, in id order.
            Return DataHelper.Page(Of BLGerarRelatorio)("SELECT * FROM GerarRelatorio WHERE ParentId = ?", pageIndex, pageSize, recordCount, "GerarRelatorioId", id)
        End Function

        Shared Function GetGerarRelatorioByCheckListExecutionId(pCheckListExecutionId As Long) As List(Of BLGerarRelatorio)
            Return Rows("CheckListExecutionId = ?", pCheckListExecutionId)
        End Function

        ''' Reopens the completed inspection for its report to be made again, noting who and when; False where it is not completed.
        Function InsertRptGenerationInReopen(scheduleId As Integer, pCreatorUserId As Integer) As Boolean
            ' AndAlso writes the history row only when the schedule was actually reopened, and
            ' True needs both writes.
            Return DataHelper.Execute("UPDATE Schedule SET status = 'Reopened', UpdatedBy = ? WHERE scheduleId = ? AND status = 'Completed'", pCreatorUserId, scheduleId) > 0 AndAlso
                DataHelper.Execute("INSERT INTO ReopenHistory (ScheduleId, UserId, ReopenDate) VALUES (?, ?, ?)", scheduleId, pCreatorUserId, BaseBusiness.GetCurrentDateTime()) > 0
        End Function

        ''' The report of the inspection's execution (numbered when first asked for, pFileName its description); ErrorCode 4 and 0 where the inspection has no execution.
        Function GetReportGenerationId(pAgendamentorId As Integer, pTechniqId As Integer, pRelatorioTemplateId As Integer, pRelatorioTemplateVersionId As Integer, pFileName As String, ByRef ErrorCode As Integer) As Long
            Dim executionId = New BLCheckListExecution().GetAgendamentorExecution(pAgendamentorId)
            ErrorCode = If(executionId = 0, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            If executionId = 0 Then Return 0
            ' Inserted only when the execution has no report yet, so repeated calls reuse one
            ' number. The number handed back through the literal is dropped.
            If Not GetGerarRelatorioByCheckListExecutionId(executionId).Any() Then InsertGerarRelatorio(New BLGerarRelatorio With {.CheckListExecutionId = executionId, .AgendamentorId = pAgendamentorId, .Description = pFileName}, "")
            ' Read back after the insert to get the id of the report, whether new or existing.
            Return GetGerarRelatorioByCheckListExecutionId(executionId).First().GerarRelatorioId
        End Function
    End Class
End Namespace
