Namespace TELTATRA.Business
    Partial Public Class BLInvoiceReport
        ''' The client's inspections of the period by the object's project (invoice entity), the invoiced object, technician and product (0: any); closed: the completed, else the open ones.
        Private Const Invoices = " FROM Schedule s LEFT JOIN Establishment o USING (establishmentId) LEFT JOIN Entity e ON e.entityId = o.entityId WHERE ? IN (0, s.clientId) AND ? IN (0, inspectorId) AND ? IN (0, o.entityId) AND ? IN (0, invoiceObjectId) " &
            "AND date(scheduleDate) BETWEEN date(?) AND date(?) AND ? IN (0, productId) AND CASE WHEN ? THEN status IS 'Completed' ELSE ifnull(status, '') NOT IN ('Completed', 'Cancelled') END"
        Private Const Details = "SELECT scheduleId, scheduleCode, scheduleDate, status, InspectionResult, entityName, establishmentName, InvoiceNumber, InvoiceDate, price, vatPercent, priceWithVat"

        Private Shared Function Selection(closed As Boolean, clientId As Integer, userId As Integer, invoiceEntityId As Long, invoiceObjectId As Long, fromDate As Date, toDate As Date, productId As Integer) As Object()
            Return {clientId, userId, invoiceEntityId, invoiceObjectId, fromDate, toDate, productId, closed}
        End Function

        ''' Tables Closed (completed inspections) and NonClosed.
        Function GetInvoiceReportDetails(clientId As Integer, userId As Integer, invoiceEntityId As Long, invoiceObjectId As Long, fromDate As Date, toDate As Date, productId As Integer) As DataSet
            GetInvoiceReportDetails = New DataSet()
            For Each closed In {True, False}
                GetInvoiceReportDetails.Tables.Add(DataHelper.Table(Details & Invoices, Selection(closed, clientId, userId, invoiceEntityId, invoiceObjectId, fromDate, toDate, productId)))
                GetInvoiceReportDetails.Tables(If(closed, 0, 1)).TableName = If(closed, "Closed", "NonClosed")
            Next
        End Function

        Function GetInvoiceReportNonClosedInspection_ExportToExcel(clientId As Integer, userId As Integer, invoiceEntityId As Long, invoiceObjectId As Long, fromDate As Date, toDate As Date, productId As Integer) As String
            Return BLInspectionReports.Workbook(DataHelper.Query(Of BLInspectionReports)("SELECT *" & Invoices, Selection(False, clientId, userId, invoiceEntityId, invoiceObjectId, fromDate, toDate, productId)), "NonClosed")
        End Function

        Function InvoiceReportSummary(invoiceEntity As Long, customerId As Integer, fromDate As String, toDate As String, productId As Integer) As DataTable
            Return DataHelper.Table("SELECT productId, count(*) AS Inspections, total(price) AS Amount, total(priceWithVat) AS AmountWithVat" & Invoices & " GROUP BY productId", Selection(True, customerId, 0, invoiceEntity, 0, CDate(fromDate), CDate(toDate), productId))
        End Function

        Function InvoiceResultsSummary(invoiceEntity As Long, customerId As Integer, fromDate As String, toDate As String, productId As Integer) As DataTable
            Return DataHelper.Table("SELECT InspectionResult, count(*) AS Inspections" & Invoices & " GROUP BY InspectionResult", Selection(True, customerId, 0, invoiceEntity, 0, CDate(fromDate), CDate(toDate), productId))
        End Function

        Function InvoiceDetailsReport(invoiceEntity As Long, customerId As Integer, fromDate As String, toDate As String, productId As Integer) As DataTable
            Return DataHelper.Table(Details & Invoices, Selection(True, customerId, 0, invoiceEntity, 0, CDate(fromDate), CDate(toDate), productId))
        End Function

        Function NonClosedInvoiceCount(invoiceEntity As Long, customerId As Integer, fromDate As String, toDate As String, productId As Integer) As Integer
            Return DataHelper.Scalar("SELECT count(*)" & Invoices, Selection(False, customerId, 0, invoiceEntity, 0, CDate(fromDate), CDate(toDate), productId))
        End Function
    End Class
End Namespace
