Namespace TELTATRA.Business
    ''' <summary>
    ''' A payment term with three codes; a save checks the codes for clashes but not Description.
    ''' </summary>
    Public Class BLPaymentTerm
        Inherits ConfigRecord(Of BLPaymentTerm)
        Property PaymentTermId As Long
        Property PICode As String
        Property ERPCode As String
        Property INTCode As String
        Property Description As String

        Function InsertPaymentTerm(paymentTerm As BLPaymentTerm) As String
            ' The clash count goes to SaveMessage, and its String result is passed back unchanged.
            Return SaveMessage(paymentTerm, CheckDuplicationForPaymentTerm(paymentTerm.PICode, paymentTerm.ERPCode, paymentTerm.INTCode, paymentTerm.PaymentTermId))
        End Function

        Function UpdatePaymentTerm(paymentTerm As BLPaymentTerm) As String
            ' Update takes the same path as insert; the id in paymentTerm tells them apart.
            Return InsertPaymentTerm(paymentTerm)
        End Function

        Function GetPaymentTerm(id As Long) As BLPaymentTerm
            Return ById(id).FirstOrDefault()
        End Function

        Function DeletePaymentTerm(id As Long) As String
            Return DeleteRecord(id)
        End Function

        Function GetPagingPaymentTerm(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, sorting As String) As List(Of BLPaymentTerm)
            Return PageOf(pageIndex, pageSize, recordCount, sorting, filterCondition)
        End Function

        ''' Other rows with any of the codes.
        Function CheckDuplicationForPaymentTerm(pPICode As String, pErpCode As String, pIntCode As String, id As Integer) As Integer
            ' The codes are compared as given, without the nullif used for payment methods, so two
            ' terms that both hold an empty code count as a clash; a NULL code never matches.
            Return CountOthers(id, "PICode = ? OR ERPCode = ? OR INTCode = ?", pPICode, pErpCode, pIntCode)
        End Function
    End Class
End Namespace
