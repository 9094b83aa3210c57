Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet

Namespace TELTATRA.Business
    ''' <summary>
    ''' A row of the inspection report, from ScheduleView with the object's and the entity's names;
    ''' it is also the row type of the NonClosed invoice export.
    ''' </summary>
    Public Class BLInspectionReports
        Property scheduleId As Long
        Property scheduleCode As String
        Property scheduleDate As Date?
        Property status As String
        Property InspectionResult As String
        Property price As Decimal
        Property establishmentName As String
        Property entityName As String

        ''' The rows as an .xlsx under FileFolder: a header of their properties, then a row each; returns its path.
        Friend Shared Function Workbook(Of T)(rows As List(Of T), name As String) As String
            ' A new Guid in the file name keeps two exports of the same name apart. The columns
            ' are T's public properties, read once so that the header and the rows share one
            ' order.
            Dim filePath = BLFile.GetFilePath(name & Guid.NewGuid().ToString() & ".xlsx", BLFile.FileType.None), columns = GetType(T).GetProperties()
            Using document = SpreadsheetDocument.Create(filePath, DocumentFormat.OpenXml.SpreadsheetDocumentType.Workbook)
                Dim workbookPart = document.AddWorkbookPart(), sheet = workbookPart.AddNewPart(Of WorksheetPart)()
                ' The first line holds the property names, and each later line holds one row's
                ' values in the same order; no rows still gives a header-only sheet.
                Dim cells = {columns.Select(Function(column) CObj(column.Name))}.Concat(rows.Select(Function(row) columns.Select(Function(column) column.GetValue(row))))
                ' Every value is written as inline string text through Convert.ToString, so
                ' numbers and dates land as text and Nothing as empty text.
                sheet.Worksheet = New Worksheet(New SheetData(cells.Select(Function(line) New Row(line.Select(Function(value) New Cell With {.DataType = CellValues.InlineString, .InlineString = New InlineString(New Text(Convert.ToString(value)))})))))
                ' Adds one sheet, SheetId 1, named name and tied to the worksheet part by its
                ' relationship id.
                workbookPart.Workbook = New Workbook(New Sheets(New Sheet With {.Id = workbookPart.GetIdOfPart(sheet), .SheetId = 1, .Name = name}))
            End Using
            ' End Using has closed the document, so the file is fully written when its path is
            ' returned.
            Return filePath
        End Function

        ''' Ids 0 and empty texts take any. dateValue, dateValidate (the object's validity) and startDate begin those dates; search: the project's name; the regions: the technician's and the invoiced object's address.
        Function GetInspectionList(technicianId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, inspectionFromDate As Date, inspectionToDate As Date, resultValue As String, dateValue As String, dateValidate As String, priceDetails As Decimal,
                                   filterBySchedueDate As Boolean, startDate As String, productId As Long, statusId As Long, search As String, homeAddressSearch As String, delegationAddressId As Integer, txtRefrencia As String, txtObjectRegion As String, txtInvoiceRegion As String, txtCountyHall As String) As List(Of BLInspectionReports)
            ' filterBySchedueDate picks scheduleDate, else doneDate, for the period. The three
            ' date texts are matched as prefixes in one pattern split by '|', so an empty one
            ' takes any date, and a dateValue of just the year takes that whole year. A
            ' priceDetails of 0 takes any price, else only that exact one. The technician's region
            ' descriptions are joined by group_concat and searched as one text. The arguments
            ' follow the placeholders in order, with delegationAddressId twice for OfBranch.
            Return DataHelper.Page(Of BLInspectionReports)("SELECT v.*, establishmentName, entityName FROM ScheduleView v LEFT JOIN Establishment o USING (establishmentId) LEFT JOIN Entity e ON e.entityId = v.entityId WHERE ? IN (0, inspectorId) AND ifnull(scheduleCode, '') || ifnull(establishmentName, '') LIKE ? " &
                "AND date(CASE WHEN ? THEN scheduleDate ELSE doneDate END) BETWEEN date(?) AND date(?) AND ifnull(?, '') IN ('', InspectionResult) AND ifnull(scheduleDate, '') || '|' || ifnull(o.validityDate, '') || '|' || ifnull(startTime, '') LIKE ? || '%|' || ? || '%|' || ? || '%' " &
                "AND ? IN (0, price) AND ? IN (0, productId) AND ? IN (0, StatusID) AND ifnull(entityName, '') LIKE ? AND ifnull(o.address, '') LIKE ? AND " & BLScheduleStatistics.OfBranch & " AND ifnull(scheduleCode, '') LIKE ? " &
                "AND (SELECT ifnull(group_concat(Description), '') FROM Regions JOIN EmployeeRegions ON RegionId = RegionsId WHERE EmployeeId = inspectorId) LIKE ? AND ifnull((SELECT address FROM Establishment WHERE establishmentId = invoiceObjectId), '') LIKE ? AND ifnull(county, '') LIKE ?",
                pageIndex, pageSize, recordCount, "scheduleDate", technicianId, DataHelper.Contains(filterContition), filterBySchedueDate, inspectionFromDate, inspectionToDate, resultValue, If(dateValue, ""), If(dateValidate, ""), If(startDate, ""), CDbl(priceDetails), productId, statusId, DataHelper.Contains(search),
                DataHelper.Contains(homeAddressSearch), delegationAddressId, delegationAddressId, DataHelper.Contains(txtRefrencia), DataHelper.Contains(txtObjectRegion), DataHelper.Contains(txtInvoiceRegion), DataHelper.Contains(txtCountyHall))
        End Function

        ''' The first pageSize of them as an Excel workbook; returns its path.
        Function GetInspectionList(technicianId As Long, filterContition As String, inspectionFromDate As Date, inspectionToDate As Date, resultValue As String, dateValue As String, dateValidate As String, priceDetails As Decimal, filterBySchedueDate As Boolean, startDate As String, productId As Long,
                                   statusId As Long, search As String, homeAddressSearch As String, delegationAddressId As Integer, txtRefrencia As String, txtObjectRegion As String, txtInvoiceRegion As String, txtCountyHall As String, pageSize As Integer) As String
            ' Takes page 1 of pageSize rows; the recordCount argument is a literal, so the count
            ' is thrown away. The sheet is named Inspections.
            Return Workbook(GetInspectionList(technicianId, 1, pageSize, 0, filterContition, inspectionFromDate, inspectionToDate, resultValue, dateValue, dateValidate, priceDetails, filterBySchedueDate, startDate, productId, statusId, search, homeAddressSearch, delegationAddressId, txtRefrencia, txtObjectRegion, txtInvoiceRegion, txtCountyHall), "Inspections")
        End Function
    End Class
End Namespace
