Namespace TELTATRA.Business
    ''' <summary>
    ''' A payment method with three codes and a description; a save counts another row that shares
    ''' any one of them as a clash.
    ''' </summary>
    Public Class BLPaymentMethod
        Inherits ConfigRecord(Of BLPaymentMethod)
        Property PaymentMethodId As Long
        Property PICode As String
        Property ERPCode As String
        Property INTCode As String
        Property Description As String

        Function GetAllPaymentMethod() As List(Of BLPaymentMethod)
            ' The condition 1 is always true, so every method comes back, ordered by Description.
            Return Rows("1 ORDER BY Description")
        End Function

        Function SavePaymentMethod(paymentMethod As BLPaymentMethod, ByRef messageKey As String) As String
            Return SaveRecord(paymentMethod, CheckDuplicatePaymentMethod(paymentMethod.PICode, paymentMethod.ERPCode, paymentMethod.INTCode, paymentMethod.Description, paymentMethod.PaymentMethodId), messageKey)
        End Function

        Function CheckDuplicatePaymentMethod(pPICode As String, pERPCode As String, pINTCode As String, pDescription As String, id As Long) As Integer
            ' nullif turns an empty code into NULL, and NULL never equals anything, so blank codes
            ' never clash, while Description is compared even when empty. Example: PICode '' and
            ' ERPCode 'X' clash only with rows whose ERPCode is 'X' or whose Description matches.
            Return CountOthers(id, "PICode = nullif(?, '') OR ERPCode = nullif(?, '') OR INTCode = nullif(?, '') OR Description = ?", pPICode, pERPCode, pINTCode, pDescription)
        End Function

        Function GetPaymentMethodPagingData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filter As String, sorting As String) As List(Of BLPaymentMethod)
            Return PageOf(pageIndex, pageSize, recordCount, sorting, filter)
        End Function

        Function DeletePaymentMethod(id As Long) As String
            Return DeleteRecord(id)
        End Function

        Function GetPaymentMethod(id As Long) As BLPaymentMethod
            Return ById(id).FirstOrDefault()
        End Function
    End Class
End Namespace
