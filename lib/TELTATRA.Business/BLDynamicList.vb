Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Namespace TELTATRA.Business
    Public Class BLDynamicList
        ''' listCode: table, searched column, the column of the user whose rows show unless isViewAll.
        Private Shared ReadOnly Lists As New Dictionary(Of String, String()) From {{"Inspections", {"ScheduleView", "scheduleCode", "inspectorId"}},
            {"Projects", {"Entity", "entityName", "createdBy"}}, {"Objects", {"Establishment", "establishmentName", "createdBy"}}}

        ''' Filters, sorting and groupBy name columns; an export takes all rows.
        Function GetDynamicListPagingData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, isViewAll As Integer, isExternalUser As Boolean, attributeId As Integer, isExportToExcel As Boolean, parentId As Long) As DataSet
            Dim list = Lists(listCode), values As New List(Of Object) From {clientId, verticalId, isViewAll <> 0 AndAlso Not isExternalUser, userId, DataHelper.Contains(strCommonFilter)}
            Dim columns = DataHelper.Table("SELECT name FROM pragma_table_info(?)", list(0)).Rows.Cast(Of DataRow).Select(Function(row) row(0)).ToList()
            Dim sql = "SELECT * FROM " & list(0) & " WHERE clientId = ? AND ? IN (0, verticalId) AND (? OR " & list(2) & " = ?) AND ifnull(" & list(1) & ", '') LIKE ?"
            For Each filterColumn In If(lstFilter, New List(Of BLListFilterColumns)).Where(Function(column) columns.Contains(column.ColumnName))
                sql &= " AND " & filterColumn.ColumnName & " LIKE ?"
                values.Add(DataHelper.Contains(filterColumn.Value))
            Next
            recordCount = DataHelper.Scalar("SELECT count(*) FROM (" & sql & ")", values.ToArray())
            Dim order = {groupBy, sorting, "1"}.Where(Function(column) column = "1" OrElse columns.Contains(column?.Replace(" DESC", "")))
            values.AddRange({If(isExportToExcel, -1, pageSize), If(isExportToExcel, 0, (Math.Max(pageIndex, 1) - 1) * pageSize)})
            GetDynamicListPagingData = New DataSet()
            GetDynamicListPagingData.Tables.Add(DataHelper.Table(sql & " ORDER BY " & String.Join(", ", order) & " LIMIT ? OFFSET ?", values.ToArray()))
            GetDynamicListPagingData.Tables(0).TableName = listCode
        End Function

        ''' An external user sees his own rows, others all.
        Function GetDynamicListPagingArchiveData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, isExternalUser As Boolean) As DataSet
            Return GetDynamicListPagingData(clientId, languageId, verticalId, userId, listCode, strCommonFilter, lstFilter, sorting, groupBy, pageIndex, pageSize, recordCount, 1, isExternalUser, 0, False, 0)
        End Function

        Function GetDynamicListAsync(clientId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), Optional verticalId As Integer = 0, Optional sorting As String = Nothing, Optional groupBy As String = Nothing) As DataSet
            Return GetDynamicListPagingData(clientId, 0, verticalId, userId, listCode, strCommonFilter, lstFilter, sorting, groupBy, 1, 0, 0, 1, False, 0, True, 0)
        End Function

        Function GetDynamicListExportToExcel(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of BLListFilterColumns), sorting As String, groupBy As String) As String
            Dim list = GetDynamicListAsync(clientId, userId, listCode, strCommonFilter, lstFilter, verticalId, sorting, groupBy).Tables(0)
            Dim path = Directory.CreateDirectory(BaseBusiness.GetSetting("FileFolder")).FullName & "/" & listCode & Guid.NewGuid().ToString() & ".xlsx"
            Using document = SpreadsheetDocument.Create(path, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook)
                Dim workbook = document.AddWorkbookPart()
                Dim sheet = workbook.AddNewPart(Of WorksheetPart)()
                Dim rows = {list.Columns.Cast(Of DataColumn).Select(Function(column) CObj(column.ColumnName)).ToArray()}.Concat(list.Rows.Cast(Of DataRow).Select(Function(row) row.ItemArray))
                sheet.Worksheet = New Worksheet(New SheetData(rows.Select(Function(row) New Row(row.Select(Function(value) New Cell With {.DataType = CellValues.InlineString, .InlineString = New InlineString(New Text(Convert.ToString(value)))})))))
                workbook.Workbook = New Workbook(New Sheets(New Sheet With {.Id = workbook.GetIdOfPart(sheet), .SheetId = 1, .Name = listCode}))
            End Using
            Return path
        End Function

        Shared Function ListColumns(listCode As String) As List(Of String)
            Return DataHelper.Table("SELECT name FROM pragma_table_info(?)", Lists(listCode)(0)).Rows.Cast(Of DataRow).Select(Function(row) CStr(row(0))).ToList()
        End Function
    End Class
End Namespace
