Namespace TELTATRA.Business
    ''' A document type's number sequence for a year and product (0: any).
    Public Class BLDocNoManager
        Inherits ConfigRecord(Of BLDocNoManager)
        Property DocNoManagerId As Long
        Property DocumentType As String
        Property Year As Integer
        Property ProductId As Integer
        Property Prefix As String
        ''' <summary>
        ''' A .NET numeric format string for LastNumber, e.g. "0000" renders 42 as 0042.
        ''' </summary>
        Property NumberFormat As String
        ''' <summary>
        ''' The last number issued; GetDocumentNoBasedOnYear raises it before building the number,
        ''' so the next one handed out is LastNumber + 1.
        ''' </summary>
        Property LastNumber As Long

        Function SaveDocNoManager(sequence As BLDocNoManager, ByRef messageKey As String) As Long
            ' One sequence per document type, year and product: the count of others sharing all
            ' three goes to SaveRecord.
            Return SaveRecord(sequence, CountOthers(sequence.DocNoManagerId, "DocumentType = ? AND Year = ? AND ProductId = ?", sequence.DocumentType, sequence.Year, sequence.ProductId), messageKey)
        End Function

        Function GetDocNoManager(id As Long) As BLDocNoManager
            Return ById(id).FirstOrDefault()
        End Function

        Function DeleteDocNoManager(id As Long) As Boolean
            Return DeleteRows(id) > 0
        End Function

        Function GetPagingDocumentNumberManagement(page As Integer, size As Integer, ByRef count As Integer) As List(Of BLDocNoManager)
            Return DataHelper.Page(Of BLDocNoManager)("SELECT * FROM DocNoManager", page, size, count, "DocumentType")
        End Function

        Function CheckDocumentTypeExist(DocumentType As String, year As Integer, Id As Long) As Boolean
            ' Unlike SaveDocNoManager this ignores the product: any other sequence of the type and
            ' year counts.
            Return CountOthers(Id, "DocumentType = ? AND Year = ?", DocumentType, year) > 0
        End Function

        ''' The products the type's other sequences of the year number already.
        Function GetDocumentTypeProducts(DocumentType As String, year As Integer, Id As Long) As List(Of BLPIServiceTypes)
            ' Products come from DocNo_ProductMapping, and the sequence Id itself is left out, so
            ' a sequence being edited does not see its own products as taken.
            Return DataHelper.Query(Of BLPIServiceTypes)("SELECT * FROM PIServiceTypes WHERE PIServiceTypesId IN (SELECT m.ProductId FROM DocNo_ProductMapping m JOIN DocNoManager ON DocNoManagerId = DocNoId WHERE DocumentType = ? AND Year = ? AND DocNoId <> ?)", DocumentType, year, Id)
        End Function

        Function GetAllDocumentTypes() As List(Of String)
            ' GROUP BY keeps one row per type, so each DocumentType appears once.
            Return Rows("1 GROUP BY DocumentType").Select(Function(x) x.DocumentType).ToList()
        End Function

        ''' Next number of the year of the document, else schedule, else creation date; "" where no sequence.
        Function GetDocumentNoBasedOnYear(pDocumentType As String, employeeId As Long, created As Date, scheduled As Date, productId As Integer, scheduleId As Long?, documentDate As Date, reference As String, clientId As Integer?, verticalId As Integer?) As String
            ' Date.MinValue marks an unset date; e.g. with no document date, an inspection
            ' scheduled in one year but created in the year before is numbered in the scheduled
            ' year.
            Dim year = If(documentDate > Date.MinValue, documentDate, If(scheduled > Date.MinValue, scheduled, created)).Year
            ' The number is raised and read back in one UPDATE … RETURNING statement; ORDER BY
            ' ProductId DESC prefers the product's own sequence to the generic 0 one, e.g. rows
            ' for products 0 and 7 give 7 for productId 7 and 0 for productId 5.
            Dim sequence = DataHelper.QueryFirst(Of BLDocNoManager)("UPDATE DocNoManager SET LastNumber = LastNumber + 1 WHERE DocNoManagerId = (SELECT DocNoManagerId FROM DocNoManager WHERE DocumentType = ? AND Year = ? AND ProductId IN (0, ?) ORDER BY ProductId DESC LIMIT 1) RETURNING *", pDocumentType, year, productId)
            ' E.g. Prefix "INV-", LastNumber raised to 42 and NumberFormat "0000" give "INV-0042".
            Return If(sequence Is Nothing, "", sequence.Prefix & sequence.LastNumber.ToString(sequence.NumberFormat))
        End Function

        ''' Whether the document type has a number sequence for this year.
        Shared Function GetDocumentNoExist(documentType As String) As Boolean
            Return Rows("DocumentType = ? AND Year = ?", documentType, BaseBusiness.GetCurrentDateTime().Year).Any()
        End Function
    End Class
End Namespace
