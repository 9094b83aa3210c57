Namespace TELTATRA.Business
    Public Class BLPaymentTerm
        Inherits ConfigRecord(Of BLPaymentTerm)
        Property PaymentTermId As Long
        Property PICode As String
        Property ERPCode As String
        Property INTCode As String
        Property Description As String

        Function InsertPaymentTerm(o As BLPaymentTerm) As String
            Return SaveMessage(o, CheckDuplicationForPaymentTerm(o.PICode, o.ERPCode, o.INTCode, o.PaymentTermId))
        End Function

        Function UpdatePaymentTerm(o As BLPaymentTerm) As String
            Return InsertPaymentTerm(o)
        End Function

        Function GetPaymentTerm(id As Long) As BLPaymentTerm
            Return ById(id).FirstOrDefault()
        End Function

        Function DeletePaymentTerm(id As Long) As String
            Return DeleteRecord(id)
        End Function

        Function GetPagingPaymentTerm(i As Integer, n As Integer, ByRef c As Integer, f As String, o As String) As List(Of BLPaymentTerm)
            Return PageOf(i, n, c, o, f)
        End Function

        ''' Other rows with any of the codes.
        Function CheckDuplicationForPaymentTerm(p As String, e As String, t As String, id As Integer) As Integer
            Return CountOthers(id, "PICode = ? OR ERPCode = ? OR INTCode = ?", p, e, t)
        End Function
    End Class
End Namespace
