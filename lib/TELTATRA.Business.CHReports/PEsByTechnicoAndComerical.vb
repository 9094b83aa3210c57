Namespace TELTATRA.Business.CHReports
    Public Class PEsByTechnicoAndComerical

    End Class
End Namespace
