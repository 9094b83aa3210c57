Namespace TELTATRA.Business
    Partial Public Class BLPIServiceTypes
        Function GetProductsLookupData() As List(Of LookupData)
            Return DataHelper.Query(Of LookupData)("SELECT PIServiceTypesId AS Id, Description AS Name FROM PIServiceTypes ORDER BY Description")
        End Function
    End Class
End Namespace
