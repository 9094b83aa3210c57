Namespace TELTATRA.Business
    Public Class DynamicLookup

    End Class
End Namespace
