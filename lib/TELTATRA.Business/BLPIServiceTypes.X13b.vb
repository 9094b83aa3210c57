Namespace TELTATRA.Business
    Partial Public Class BLPIServiceTypes
        ''' The product flagged IsDefault, else the first one.
        Function GetDefaultProduct() As BLPIServiceTypes
            Return Rows("1 ORDER BY IsDefault DESC, PIServiceTypesId LIMIT 1").FirstOrDefault()
        End Function
    End Class
End Namespace
