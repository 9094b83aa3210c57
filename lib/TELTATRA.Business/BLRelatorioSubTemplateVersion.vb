Namespace TELTATRA.Business
    Public Class BLRelatorioSubTemplateVersion

    End Class
End Namespace
