Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Namespace TELTATRA.Business
    Public Class BLStatisticsDGEGCounty
        Inherits BLScheduleStatistics

        ''' <summary>
        ''' An empty natureIds gives the condition "1", which filters nothing. Otherwise there is
        ''' one mark per id: {3, 5} gives "ifnull(naturezaId, 0) IN (?, ?)", where a NULL nature
        ''' counts as 0. natureOperator "NOT IN" inverts the set, and 0 goes in place of the
        ''' installation type count.
        ''' </summary>
        Function GetStatisticsDGEGCounty(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, natureIds As List(Of Integer), ByRef inspectionTypeCount As Integer, productId As Long, ByRef delegationAddressId As Long, ByRef errorCode As String, Optional natureOperator As String = "IN") As DataTable
            Return Dgeg("county, inspectionType, installationType, ", If(natureIds.Count = 0, "1", "ifnull(naturezaId, 0) " & natureOperator & " (" & String.Join(", ", natureIds.Select(Function(i) "?")) & ")"), isScheduleDate, fromMonth, fromYear, toMonth, toYear, inspectionTypeCount, 0, productId, delegationAddressId, errorCode, natureIds.Cast(Of Object).ToArray())
        End Function

        ''' Those of the other natures, as an Excel workbook under FileFolder (a header row, then a row each); returns its path.
        Function GetExportToExcelStatisticsDGEGOthersCounty(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, natureIds As List(Of Integer), ByRef inspectionTypeCount As Integer, productId As Long, ByRef delegationAddressId As Long, ByRef errorCode As String) As String
            ' NOT IN selects the natures outside the list. An empty list still yields the
            ' condition "1", so every row is exported.
            Dim statistics = GetStatisticsDGEGCounty(isScheduleDate, fromMonth, fromYear, toMonth, toYear, natureIds, inspectionTypeCount, productId, delegationAddressId, errorCode, "NOT IN")
            ' CreateDirectory also returns an existing folder, and the Guid keeps each file name
            ' unique.
            Dim path = Directory.CreateDirectory(BaseBusiness.GetSetting("FileFolder")).FullName & "/DGEGOthersCounty" & Guid.NewGuid().ToString() & ".xlsx"
            ' Leaving the Using block disposes the document, which writes the package before the
            ' path is returned.
            Using document = SpreadsheetDocument.Create(path, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook)
                Dim workbook = document.AddWorkbookPart()
                Dim sheet = workbook.AddNewPart(Of WorksheetPart)()
                ' The header row of column names comes first, then each data row's values.
                Dim rows = {statistics.Columns.Cast(Of DataColumn).Select(Function(c) CObj(c.ColumnName)).ToArray()}.Concat(statistics.Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray))
                ' Every value is written as inline text through Convert.ToString, so numbers land
                ' as text and DBNull as empty text.
                sheet.Worksheet = New Worksheet(New SheetData(rows.Select(Function(r) New Row(r.Select(Function(v) New Cell With {.DataType = CellValues.InlineString, .InlineString = New InlineString(New Text(Convert.ToString(v)))})))))
                ' A single sheet named DGEG, linked to the worksheet part by its relationship id.
                workbook.Workbook = New Workbook(New Sheets(New Sheet With {.Id = workbook.GetIdOfPart(sheet), .SheetId = 1, .Name = "DGEG"}))
            End Using
            Return path
        End Function
    End Class
End Namespace
