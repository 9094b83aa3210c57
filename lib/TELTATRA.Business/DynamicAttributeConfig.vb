Namespace TELTATRA.Business
    Public Class DynamicAttributeConfig

    End Class
End Namespace
