Namespace TELTATRA.Business
    Public Class BLTemplateMapping

    End Class
End Namespace
