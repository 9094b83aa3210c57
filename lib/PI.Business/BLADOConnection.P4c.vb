Imports iTextSharp.text
Imports iTextSharp.text.pdf

Namespace PI.Business
    Partial Public Class BLADOConnection
        Function GetGenericReportExportToPDF(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, listCode As String, strCommonFilter As String, lstFilter As List(Of TELTATRA.Business.BLListFilterColumns), sorting As String, groupBy As String) As String
            Dim list = New TELTATRA.Business.BLDynamicList().GetDynamicListAsync(clientId, userId, listCode, strCommonFilter, lstFilter, verticalId, sorting, groupBy).Tables(0)
            Return WritePdf(list, listCode)
        End Function

        ''' The table as a PDF grid under its name as title, in a new file under FileFolder; returns the file's path.
        Shared Function WritePdf(list As DataTable, name As String) As String
            Dim path = Directory.CreateDirectory(TELTATRA.Business.BaseBusiness.GetSetting("FileFolder")).FullName & "/" & name & Guid.NewGuid().ToString() & ".pdf"
            Using stream As New FileStream(path, FileMode.Create)
                Dim document As New Document(PageSize.A4.Rotate())
                PdfWriter.GetInstance(document, stream)
                document.Open()
                document.Add(New Paragraph(name))
                Dim grid As New PdfPTable(list.Columns.Count)
                For Each value In list.Columns.Cast(Of DataColumn).Select(Function(column) CObj(column.ColumnName)).Concat(list.Rows.Cast(Of DataRow).SelectMany(Function(row) row.ItemArray))
                    grid.AddCell(Convert.ToString(value))
                Next
                document.Add(grid)
                document.Close()
            End Using
            Return path
        End Function
    End Class
End Namespace
