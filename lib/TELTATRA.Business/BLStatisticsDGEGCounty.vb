Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Namespace TELTATRA.Business
    Public Class BLStatisticsDGEGCounty
        Inherits BLScheduleStatistics

        Function GetStatisticsDGEGCounty(s As Boolean, fm As Integer, fy As Integer, tm As Integer, ty As Integer, ids As List(Of Integer), ByRef a As Integer, p As Long, ByRef d As Long, ByRef e As String, Optional op As String = "IN") As DataTable
            Return Dgeg("county, inspectionType, installationType, ", If(ids.Count = 0, "1", "ifnull(naturezaId, 0) " & op & " (" & String.Join(", ", ids.Select(Function(i) "?")) & ")"), s, fm, fy, tm, ty, a, 0, p, d, e, ids.Cast(Of Object).ToArray())
        End Function

        ''' Those of the other natures, as an Excel workbook under FileFolder (a header row, then a row each); returns its path.
        Function GetExportToExcelStatisticsDGEGOthersCounty(s As Boolean, fm As Integer, fy As Integer, tm As Integer, ty As Integer, ids As List(Of Integer), ByRef a As Integer, p As Long, ByRef d As Long, ByRef e As String) As String
            Dim t = GetStatisticsDGEGCounty(s, fm, fy, tm, ty, ids, a, p, d, e, "NOT IN")
            Dim path = Directory.CreateDirectory(BaseBusiness.GetSetting("FileFolder")).FullName & "/DGEGOthersCounty" & Guid.NewGuid().ToString() & ".xlsx"
            Using document = SpreadsheetDocument.Create(path, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook)
                Dim workbook = document.AddWorkbookPart()
                Dim sheet = workbook.AddNewPart(Of WorksheetPart)()
                Dim rows = {t.Columns.Cast(Of DataColumn).Select(Function(c) CObj(c.ColumnName)).ToArray()}.Concat(t.Rows.Cast(Of DataRow).Select(Function(r) r.ItemArray))
                sheet.Worksheet = New Worksheet(New SheetData(rows.Select(Function(r) New Row(r.Select(Function(v) New Cell With {.DataType = CellValues.InlineString, .InlineString = New InlineString(New Text(Convert.ToString(v)))})))))
                workbook.Workbook = New Workbook(New Sheets(New Sheet With {.Id = workbook.GetIdOfPart(sheet), .SheetId = 1, .Name = "DGEG"}))
            End Using
            Return path
        End Function
    End Class
End Namespace
