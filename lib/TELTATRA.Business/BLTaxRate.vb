Namespace TELTATRA.Business
    Public Class BLTaxRate
        Inherits ConfigRecord(Of BLTaxRate)
        Property TaxRateId As Long
        Property ERPCode As String
        Property INTCode As String
        Property Description As String
        Property Rate As Decimal

        Function InsertTaxRate(o As BLTaxRate) As String
            Return SaveMessage(o, CheckDuplicationForTaxRate(o.ERPCode, o.INTCode, o.TaxRateId))
        End Function

        Function UpdateTaxRate(o As BLTaxRate) As String
            Return InsertTaxRate(o)
        End Function

        Function GetTaxRate(id As Long) As BLTaxRate
            Return ById(id).FirstOrDefault()
        End Function

        Function DeleteTaxRate(id As Long) As String
            Return DeleteRecord(id)
        End Function

        Function GetPagingTaxRate(i As Integer, n As Integer, ByRef c As Integer, f As String) As List(Of BLTaxRate)
            Return PageOf(i, n, c, Nothing, f)
        End Function

        Function CheckDuplicationForTaxRate(e As String, t As String, id As Integer) As Integer
            Return CountOthers(id, "ERPCode = ? OR INTCode = ?", e, t)
        End Function
    End Class
End Namespace
