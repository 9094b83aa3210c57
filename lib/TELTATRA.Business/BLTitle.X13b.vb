Namespace TELTATRA.Business
    Partial Public Class BLTitle
        Function GetAllTitle() As List(Of BLTitle)
            Return Rows("1 ORDER BY Description")
        End Function
    End Class
End Namespace
