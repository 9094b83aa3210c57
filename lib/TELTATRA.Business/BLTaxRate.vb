Namespace TELTATRA.Business
    Public Class BLTaxRate
        Inherits ConfigRecord(Of BLTaxRate)
        Property TaxRateId As Long
        Property ERPCode As String
        Property INTCode As String
        Property Description As String
        Property Rate As Decimal

        Function InsertTaxRate(taxRate As BLTaxRate) As String
            ' UpdateTaxRate delegates here, so inserts and updates both pass the code duplicate
            ' count to SaveMessage.
            Return SaveMessage(taxRate, CheckDuplicationForTaxRate(taxRate.ERPCode, taxRate.INTCode, taxRate.TaxRateId))
        End Function

        Function UpdateTaxRate(taxRate As BLTaxRate) As String
            Return InsertTaxRate(taxRate)
        End Function

        Function GetTaxRate(id As Long) As BLTaxRate
            Return ById(id).FirstOrDefault()
        End Function

        Function DeleteTaxRate(id As Long) As String
            Return DeleteRecord(id)
        End Function

        Function GetPagingTaxRate(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLTaxRate)
            ' Nothing is passed for the sort, so this list has no explicit ordering, unlike the
            ' Description-sorted lists elsewhere.
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function

        Function CheckDuplicationForTaxRate(pErpCode As String, pIntCode As String, pTaxRateId As Integer) As Integer
            ' A rate counts as a clash where either code matches. Another rate that shares only
            ' its ERPCode, or only its INTCode, still adds to the count.
            Return CountOthers(pTaxRateId, "ERPCode = ? OR INTCode = ?", pErpCode, pIntCode)
        End Function
    End Class
End Namespace
