Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Namespace TELTATRA.Business
    ''' <summary>
    ''' listCode picks a table and its columns from Lists; a code not in Lists throws
    ''' KeyNotFoundException at the dictionary lookup.
    ''' </summary>
    Public Class BLDynamicList
        ''' listCode: table, searched column, the column of the user whose rows show unless isViewAll.
        Private Shared ReadOnly Lists As New Dictionary(Of String, String()) From {{"Inspections", {"ScheduleView", "scheduleCode", "inspectorId"}},
            {"Projects", {"Entity", "entityName", "createdBy"}}, {"Objects", {"Establishment", "establishmentName", "createdBy"}}}

        ''' Filters, sorting and groupBy name columns; an export takes all rows.
        Function GetDynamicListPagingData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, isViewAll As Integer, isExternalUser As Boolean, attributeId As Integer, isExportToExcel As Boolean, parentId As Long) As DataSet
            ' The values follow the placeholders in order: client, vertical, the view-all flag,
            ' user and the common filter; column filters, then LIMIT and OFFSET, are appended
            ' later. The flag is true only for a view-all request by an internal user, and then
            ' the per-user condition matches every row.
            Dim list = Lists(listCode), values As New List(Of Object) From {clientId, verticalId, isViewAll <> 0 AndAlso Not isExternalUser, userId, DataHelper.Contains(strCommonFilter)}
            Dim columns = DataHelper.Table("SELECT name FROM pragma_table_info(?)", list(0)).Rows.Cast(Of DataRow).Select(Function(row) row(0)).ToList()
            ' Table and column names come from Lists, not from the caller; verticalId 0 matches
            ' every vertical, and ifnull lets rows with no value in the searched column match as
            ' ''.
            Dim sql = "SELECT * FROM " & list(0) & " WHERE clientId = ? AND ? IN (0, verticalId) AND (? OR " & list(2) & " = ?) AND ifnull(" & list(1) & ", '') LIKE ?"
            ' A Nothing list means no filters; filters on columns the table lacks are dropped
            ' without error.
            For Each filterColumn In If(lstFilter, New List(Of BLListFilterColumns)).Where(Function(column) columns.Contains(column.ColumnName))
                ' Each kept filter adds one condition and one value, keeping placeholders and
                ' values aligned.
                sql &= " AND " & filterColumn.ColumnName & " LIKE ?"
                values.Add(DataHelper.Contains(filterColumn.Value))
            Next
            ' Counts every match before LIMIT and OFFSET are added, so recordCount is the total,
            ' not the page length.
            recordCount = DataHelper.Scalar("SELECT count(*) FROM (" & sql & ")", values.ToArray())
            ' groupBy sorts first, then sorting, then the constant 1, which keeps the clause from
            ' being empty; a name is kept when, with " DESC" removed, it is a column, e.g.
            ' "createdBy DESC" stays while an unknown name or Nothing is dropped.
            Dim order = {groupBy, sorting, "1"}.Where(Function(column) column = "1" OrElse columns.Contains(column?.Replace(" DESC", "")))
            ' An export binds LIMIT -1, which SQLite reads as no limit, and OFFSET 0; otherwise
            ' e.g. pageIndex 3 and pageSize 20 give OFFSET 40, and a pageIndex below 1 counts as
            ' 1.
            values.AddRange({If(isExportToExcel, -1, pageSize), If(isExportToExcel, 0, (Math.Max(pageIndex, 1) - 1) * pageSize)})
            GetDynamicListPagingData = New DataSet()
            GetDynamicListPagingData.Tables.Add(DataHelper.Table(sql & " ORDER BY " & String.Join(", ", order) & " LIMIT ? OFFSET ?", values.ToArray()))
            ' The one table is named after listCode.
            GetDynamicListPagingData.Tables(0).TableName = listCode
        End Function

        ''' An external user sees his own rows, others all.
        Function GetDynamicListPagingArchiveData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, isExternalUser As Boolean) As DataSet
            ' The paged query with isViewAll fixed at 1, export off and attributeId and parentId
            ' 0.
            Return GetDynamicListPagingData(clientId, languageId, verticalId, userId, listCode, strCommonFilter, lstFilter, sorting, groupBy, pageIndex, pageSize, recordCount, 1, isExternalUser, 0, False, 0)
        End Function

        Function GetDynamicListAsync(clientId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), Optional verticalId As Integer = 0, Optional sorting As String = Nothing, Optional groupBy As String = Nothing) As DataSet
            ' Export mode returns every row; view-all is on and the user counts as internal, so no
            ' per-user restriction applies; recordCount gets a literal 0, so the count is
            ' discarded.
            Return GetDynamicListPagingData(clientId, 0, verticalId, userId, listCode, strCommonFilter, lstFilter, sorting, groupBy, 1, 0, 0, 1, False, 0, True, 0)
        End Function

        Function GetDynamicListExportToExcel(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String) As String
            Dim list = GetDynamicListAsync(clientId, userId, listCode, strCommonFilter, lstFilter, verticalId, sorting, groupBy).Tables(0)
            ' The FileFolder directory is created when missing; the Guid after listCode makes
            ' every file name distinct.
            Dim path = Directory.CreateDirectory(BaseBusiness.GetSetting("FileFolder")).FullName & "/" & listCode & Guid.NewGuid().ToString() & ".xlsx"
            ' Disposing the document at End Using writes the package to path before it is
            ' returned.
            Using document = SpreadsheetDocument.Create(path, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook)
                Dim workbook = document.AddWorkbookPart()
                Dim sheet = workbook.AddNewPart(Of WorksheetPart)()
                ' A header row of column names comes first, then each row's values in column
                ' order.
                Dim rows = {list.Columns.Cast(Of DataColumn).Select(Function(column) CObj(column.ColumnName)).ToArray()}.Concat(list.Rows.Cast(Of DataRow).Select(Function(row) row.ItemArray))
                ' Every cell is an inline string, so numbers and dates export as text;
                ' Convert.ToString turns DBNull into an empty string.
                sheet.Worksheet = New Worksheet(New SheetData(rows.Select(Function(row) New Row(row.Select(Function(value) New Cell With {.DataType = CellValues.InlineString, .InlineString = New InlineString(New Text(Convert.ToString(value)))})))))
                ' One sheet, named after listCode, refers to the worksheet part by its
                ' relationship id.
                workbook.Workbook = New Workbook(New Sheets(New Sheet With {.Id = workbook.GetIdOfPart(sheet), .SheetId = 1, .Name = listCode}))
            End Using
            Return path
        End Function

        Shared Function ListColumns(listCode As String) As List(Of String)
            ' Same column lookup the paging query uses to check names, returned as strings.
            Return DataHelper.Table("SELECT name FROM pragma_table_info(?)", Lists(listCode)(0)).Rows.Cast(Of DataRow).Select(Function(row) CStr(row(0))).ToList()
        End Function

        ''' The task list screens (see Task.ListTasks); isOwnTasksOnly keeps the user's own tasks.
        Function GetTaskManagerListing(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long, objectId As Long, scheduleId As Integer, filterCondition As String, startDate As String, endDate As String,
                                       pageSize As Integer, pageIndex As Integer, sortingOrder As String, isOwnTasksOnly As Boolean, ByRef recordCount As Integer, Optional taskStatus As String = "", Optional taskType As String = "") As List(Of Global.TaskManager.Task)
            ' The vertical is first mapped through BLBusinessVerticals.GetBusinessVerticalId; the
            ' other arguments pass through, with taskStatus and taskType moved ahead of
            ' isOwnTasksOnly.
            Return Global.TaskManager.Task.ListTasks(New BLBusinessVerticals().GetBusinessVerticalId(clientId, verticalId), userId, entityId, objectId, scheduleId, filterCondition, startDate, endDate, taskStatus, taskType, isOwnTasksOnly, pageSize, pageIndex, sortingOrder, recordCount)
        End Function

        ''' Page of the open non-conformities: answers whose NonConfirmation is set, of the client's inspections of the checklist, object and product (0: any),
        ''' done between the dates, whose task (where there is one) is not complete ('C') and has the status and type ("": any); the user's own (inspector or task owner) where isOwnTasksOnly.
        Function GetAllOpenNCListing(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, checklistId As Long, objectId As Long, productId As Integer, filterCondition As String, startDate As String, endDate As String,
                                     pageSize As Integer, pageIndex As Integer, sortingOrder As String, isOwnTasksOnly As Boolean, ByRef recordCount As Integer, taskStatus As String, taskType As String) As DataTable
            ' Values bind in placeholder order after TablePage's paging and sorting arguments;
            ' each date is passed twice, once for the empty test and once for the comparison, and
            ' Nothing dates, status and type become '' so they match all. Only top-level tasks
            ' (ParentId 0) are joined, and the checklist is the execution's, else the schedule's.
            Return Global.TaskManager.Task.TablePage("SELECT d.ID AS ExecutionDetailsId, q.Description AS Question, d.NonConfirmation, d.Observations, s.scheduleId AS ScheduleId, s.scheduleCode AS ScheduleCode, s.scheduleDate AS ScheduleDate, " &
                "s.establishmentId AS ObjectId, o.establishmentName AS ObjectName, t.ID AS TaskId, t.Title AS TaskTitle, t.StatusType, t.TaskType FROM ChecklistExecutionDetails d JOIN ChecklistExecution x ON x.ID = d.ID_PI_ChecklistExecution " &
                "JOIN Schedule s ON s.scheduleId = x.ID_CH_tblAgendamentor LEFT JOIN CheckListConfig q ON q.ID = d.ID_PI_ChecklistConfiguration LEFT JOIN Establishment o ON o.establishmentId = s.establishmentId " &
                "LEFT JOIN TM_Task t ON t.ID_PI_ChecklistExecutionDetails = d.ID AND t.ParentId = 0 WHERE ifnull(d.NonConfirmation, '') <> '' AND ifnull(t.StatusType, '') <> 'C' AND s.clientId = ? AND s.verticalId = ? " &
                "AND ? IN (0, ifnull(x.ID_PI_Checklist, s.checklistId)) AND ? IN (0, s.establishmentId) AND ? IN (0, s.productId) AND (NOT ? OR ? IN (s.inspectorId, t.ID_User_Internal_Owner)) " &
                "AND (? = '' OR date(s.scheduleDate) >= date(?)) AND (? = '' OR date(s.scheduleDate) <= date(?)) AND ? IN ('', ifnull(t.StatusType, '')) AND ? IN ('', ifnull(t.TaskType, '')) " &
                "AND (ifnull(q.Description, '') || ' ' || d.NonConfirmation) LIKE ? ORDER BY s.scheduleDate DESC, d.ID", pageIndex, pageSize, recordCount, sortingOrder, clientId, verticalId, checklistId, objectId, productId,
                isOwnTasksOnly, userId, If(startDate, ""), If(startDate, ""), If(endDate, ""), If(endDate, ""), If(taskStatus, ""), If(taskType, ""), DataHelper.Contains(filterCondition))
        End Function
    End Class
End Namespace
