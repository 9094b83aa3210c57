Namespace TELTATRA.Business
    Partial Public Class BLPostalCode
        ''' The postal codes that begin with the code typed.
        Function GetAllPostalCode(pCode As String) As List(Of BLPostalCode)
            Return DataHelper.Query(Of BLPostalCode)("SELECT * FROM PostalCode WHERE Code LIKE ? ORDER BY Code", pCode & "%")
        End Function
    End Class
End Namespace
