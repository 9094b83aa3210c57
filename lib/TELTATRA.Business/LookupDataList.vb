Namespace TELTATRA.Business
    Public Class LookupDataList

    End Class
End Namespace
