Namespace TELTATRA.Business
    ''' <summary>
    ''' One pick-list row: Popup and GetCounty rename their table's id, code and name columns to
    ''' these.
    ''' </summary>
    Public Class BLInvoiceReport
        Property Id As Long
        Property Code As String
        Property Name As String

        ''' <summary>
        ''' Popup replaces {0} with the table name. For Establishment it keeps the objects inspected
        ''' for the product; for Entity it keeps the entities owning such an object.
        ''' </summary>
        Friend Const ForProduct = "{0}Id IN (SELECT o.{0}Id FROM Establishment o JOIN Schedule s USING (establishmentId) WHERE productId = ?)"
        ''' <summary>
        ''' Has no {0}, so it reads the same for entities and objects: it keeps those whose entity
        ''' is of the type.
        ''' </summary>
        Private Const OfType = "entityId IN (SELECT entityId FROM Entity WHERE entityTypeId = ?)"

        ''' Entities or objects (tableName) of the entity (0: any) that meet the condition.
        Friend Shared Function Popup(Of T As New)(tableName As String, condition As String, page As Integer, size As Integer, ByRef count As Integer, filter As String, entityId As Long, ParamArray values As Object()) As List(Of T)
            ' The condition is joined before String.Format, so its {0} is replaced too. Parameters
            ' are bound as filter, then entityId, then values in order; for Entity, the entityId
            ' test is on the entity's own id. Rows are sorted by Name.
            Return DataHelper.Page(Of T)(String.Format("SELECT {0}Id AS Id, {0}Code AS Code, {0}Name AS Name FROM {0} WHERE {0}Name LIKE ? AND ? IN (0, entityId) AND " & condition, tableName), page, size, count, "Name", {CObj(DataHelper.Contains(filter)), entityId}.Concat(values).ToArray())
        End Function

        ''' <summary>
        ''' Objects inspected for the product, narrowed to the entity when entityId is not 0.
        ''' </summary>
        Function GetInvoiceObjectPopup(page As Integer, size As Integer, ByRef count As Integer, filter As String, productId As Long, entityId As Long) As List(Of BLInvoiceReport)
            Return Popup(Of BLInvoiceReport)("Establishment", ForProduct, page, size, count, filter, entityId, productId)
        End Function

        Function GetInvoiceEntityPopup(page As Integer, size As Integer, ByRef count As Integer, filter As String, productId As Long, entityId As Long) As List(Of BLInvoiceReport)
            Return Popup(Of BLInvoiceReport)("Entity", ForProduct, page, size, count, filter, entityId, productId)
        End Function

        ''' <summary>
        ''' Convert.ToString turns a missing row into an empty string.
        ''' </summary>
        Function GetEntityTypeByID(entityTypeId As Long) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT EntityType FROM EntityType WHERE EntityTypeId = ?", entityTypeId))
        End Function

        Function GetEntityByEntityTypeID(page As Integer, size As Integer, ByRef count As Integer, filter As String, typeId As Long, entityId As Long) As List(Of BLInvoiceReport)
            Return Popup(Of BLInvoiceReport)("Entity", OfType, page, size, count, filter, entityId, typeId)
        End Function

        Function GetObject(page As Integer, size As Integer, ByRef count As Integer, filter As String, typeId As Long, entityId As Long) As List(Of BLInvoiceReport)
            Return Popup(Of BLInvoiceReport)("Establishment", OfType, page, size, count, filter, entityId, typeId)
        End Function

        ''' <summary>
        ''' County has no code column, so Code stays Nothing.
        ''' </summary>
        Function GetCounty(page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLInvoiceReport)
            Return DataHelper.Page(Of BLInvoiceReport)("SELECT CountyId AS Id, Name FROM County WHERE Name LIKE ?", page, size, count, "Name", DataHelper.Contains(filter))
        End Function

        ''' <summary>
        ''' All rows of InvoiceReport by Name, mapped onto PIList.
        ''' </summary>
        Function GetReportList() As List(Of PIList)
            Return DataHelper.Query(Of PIList)("SELECT * FROM InvoiceReport ORDER BY Name")
        End Function

        ''' The client's inspections of the period by the object's project (invoice entity), the invoiced object, technician and product (0: any); closed: the completed, else the open ones.
        Private Const Invoices = " FROM Schedule s LEFT JOIN Establishment o USING (establishmentId) LEFT JOIN Entity e ON e.entityId = o.entityId WHERE ? IN (0, s.clientId) AND ? IN (0, inspectorId) AND ? IN (0, o.entityId) AND ? IN (0, invoiceObjectId) " &
            "AND date(scheduleDate) BETWEEN date(?) AND date(?) AND ? IN (0, productId) AND CASE WHEN ? THEN status IS 'Completed' ELSE ifnull(status, '') NOT IN ('Completed', 'Cancelled') END"
        ''' <summary>
        ''' Columns shared by the detail report and by the Closed and NonClosed tables.
        ''' </summary>
        Private Const Details = "SELECT scheduleId, scheduleCode, scheduleDate, status, InspectionResult, entityName, establishmentName, InvoiceNumber, InvoiceDate, price, vatPercent, priceWithVat"

        ''' <summary>
        ''' The array order must match the placeholders of Invoices: client, technician, entity,
        ''' invoice object, from, to, product, then closed.
        ''' </summary>
        Private Shared Function Selection(closed As Boolean, clientId As Integer, userId As Integer, invoiceEntityId As Long, invoiceObjectId As Long, fromDate As Date, toDate As Date, productId As Integer) As Object()
            Return {clientId, userId, invoiceEntityId, invoiceObjectId, fromDate, toDate, productId, closed}
        End Function

        ''' Tables Closed (completed inspections) and NonClosed.
        Function GetInvoiceReportDetails(clientId As Integer, userId As Integer, invoiceEntityId As Long, invoiceObjectId As Long, fromDate As Date, toDate As Date, productId As Integer) As DataSet
            GetInvoiceReportDetails = New DataSet()
            ' Completed inspections come first, so Tables(0) is Closed and Tables(1) is NonClosed;
            ' each table is renamed right after it is added.
            For Each closed In {True, False}
                GetInvoiceReportDetails.Tables.Add(DataHelper.Table(Details & Invoices, Selection(closed, clientId, userId, invoiceEntityId, invoiceObjectId, fromDate, toDate, productId)))
                GetInvoiceReportDetails.Tables(If(closed, 0, 1)).TableName = If(closed, "Closed", "NonClosed")
            Next
        End Function

        ''' <summary>
        ''' Reads every Schedule, object and entity column of the open inspections, but the sheet's
        ''' columns are BLInspectionReports' properties; the sheet is named NonClosed.
        ''' </summary>
        Function GetInvoiceReportNonClosedInspection_ExportToExcel(clientId As Integer, userId As Integer, invoiceEntityId As Long, invoiceObjectId As Long, fromDate As Date, toDate As Date, productId As Integer) As String
            Return BLInspectionReports.Workbook(DataHelper.Query(Of BLInspectionReports)("SELECT *" & Invoices, Selection(False, clientId, userId, invoiceEntityId, invoiceObjectId, fromDate, toDate, productId)), "NonClosed")
        End Function

        ''' <summary>
        ''' Counts completed inspections of any technician and invoice object, one row per product
        ''' with its count and price totals. The date texts go through CDate under the current
        ''' culture and throw when unreadable; total() gives 0.0 where no price is set.
        ''' </summary>
        Function InvoiceReportSummary(invoiceEntity As Long, customerId As Integer, fromDate As String, toDate As String, productId As Integer) As DataTable
            Return DataHelper.Table("SELECT productId, count(*) AS Inspections, total(price) AS Amount, total(priceWithVat) AS AmountWithVat" & Invoices & " GROUP BY productId", Selection(True, customerId, 0, invoiceEntity, 0, CDate(fromDate), CDate(toDate), productId))
        End Function

        Function InvoiceResultsSummary(invoiceEntity As Long, customerId As Integer, fromDate As String, toDate As String, productId As Integer) As DataTable
            ' Completed inspections counted per result; those with no result share one group.
            Return DataHelper.Table("SELECT InspectionResult, count(*) AS Inspections" & Invoices & " GROUP BY InspectionResult", Selection(True, customerId, 0, invoiceEntity, 0, CDate(fromDate), CDate(toDate), productId))
        End Function

        Function InvoiceDetailsReport(invoiceEntity As Long, customerId As Integer, fromDate As String, toDate As String, productId As Integer) As DataTable
            ' The same rows as the Closed table of GetInvoiceReportDetails, with technician and
            ' invoice object set to any.
            Return DataHelper.Table(Details & Invoices, Selection(True, customerId, 0, invoiceEntity, 0, CDate(fromDate), CDate(toDate), productId))
        End Function

        Function NonClosedInvoiceCount(invoiceEntity As Long, customerId As Integer, fromDate As String, toDate As String, productId As Integer) As Integer
            ' Counts open inspections, leaving out cancelled ones; the scalar is converted to
            ' Integer on return.
            Return DataHelper.Scalar("SELECT count(*)" & Invoices, Selection(False, customerId, 0, invoiceEntity, 0, CDate(fromDate), CDate(toDate), productId))
        End Function
    End Class
End Namespace
