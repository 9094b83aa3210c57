Namespace TELTATRA.Business
    ''' A result an inspection of a product may end with (table PIResultDescription).
    Public Class BLPIResultDescription
        Inherits ConfigRecord(Of BLPIResultDescription)
        Property PIResultDescriptionId As Long
        Property ProductId As Long
        Property Description As String

        ''' The product's (id) results; pageCount gets their number.
        Function GetResultsDescription(startIndex As Integer, pageSize As Integer, ByRef pageCount As Integer, id As Long, sorting As String) As List(Of BLPIResultDescription)
            ' Paged to one product, with the caller's sorting.
            Return DataHelper.PageFrom(Of BLPIResultDescription)("SELECT * FROM PIResultDescription WHERE ProductId = ?", startIndex, pageSize, pageCount, sorting, id)
        End Function

        Private Shared Function Duplicates(result As BLPIResultDescription) As Integer
            ' Duplicates are counted within one product, so different products may share a result
            ' description.
            Return CountOthers(result.PIResultDescriptionId, "ProductId = ? AND Description = ?", result.ProductId, result.Description)
        End Function

        ''' The new id; 0 where the product has that result.
        Function InsertProductResult(productResult As BLPIResultDescription) As Long
            ' Clearing the id keeps an insert from reusing an id the caller passed.
            productResult.PIResultDescriptionId = 0
            Return SaveRecord(productResult, Duplicates(productResult), Nothing)
        End Function

        Function GetResultData(resultId As Long) As BLPIResultDescription
            ' Nothing when no row has the id.
            Return ById(resultId).FirstOrDefault()
        End Function

        Function UpdateResult(result As BLPIResultDescription) As String
            ' An id of 0 is refused with RecordNotFound before any save; otherwise the product's
            ' duplicate count goes to SaveMessage.
            Return If(result.PIResultDescriptionId = 0, "RecordNotFound", SaveMessage(result, Duplicates(result)))
        End Function

        Function DeleteResultData(resultId As Long) As String
            Return DeleteRecord(resultId)
        End Function

        ''' The results of the user's products.
        Function GetAllResultDescriptionbyUserId(userId As Integer) As List(Of BLPIResultDescription)
            ' The subquery picks the products in the user's settings; results are ordered by
            ' product, then by description.
            Return Rows("ProductId IN (SELECT ProductId FROM UserSettingsDetails WHERE UserId = ?) ORDER BY ProductId, Description", userId)
        End Function
    End Class
End Namespace
