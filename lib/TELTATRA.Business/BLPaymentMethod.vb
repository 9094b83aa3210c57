Namespace TELTATRA.Business
    Public Class BLPaymentMethod
        Inherits ConfigRecord(Of BLPaymentMethod)
        Property PaymentMethodId As Long
        Property PICode As String
        Property ERPCode As String
        Property INTCode As String
        Property Description As String

        Function GetAllPaymentMethod() As List(Of BLPaymentMethod)
            Return Rows("1 ORDER BY Description")
        End Function

        Function SavePaymentMethod(x As BLPaymentMethod, ByRef m As String) As String
            Return SaveRecord(x, CheckDuplicatePaymentMethod(x.PICode, x.ERPCode, x.INTCode, x.Description, x.PaymentMethodId), m)
        End Function

        Function CheckDuplicatePaymentMethod(a As String, b As String, c As String, d As String, id As Long) As Integer
            Return CountOthers(id, "PICode = nullif(?, '') OR ERPCode = nullif(?, '') OR INTCode = nullif(?, '') OR Description = ?", a, b, c, d)
        End Function

        Function GetPaymentMethodPagingData(i As Integer, n As Integer, ByRef c As Integer, f As String, s As String) As List(Of BLPaymentMethod)
            Return PageOf(i, n, c, s, f)
        End Function

        Function DeletePaymentMethod(id As Long) As String
            Return DeleteRecord(id)
        End Function

        Function GetPaymentMethod(id As Long) As BLPaymentMethod
            Return ById(id).FirstOrDefault()
        End Function
    End Class
End Namespace
