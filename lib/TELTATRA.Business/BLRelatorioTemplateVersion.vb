Namespace TELTATRA.Business
    Public Class BLRelatorioTemplateVersion

    End Class
End Namespace
