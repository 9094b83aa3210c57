Namespace TELTATRA.Business
    Public Class BLSubTemplateMapping

    End Class
End Namespace
