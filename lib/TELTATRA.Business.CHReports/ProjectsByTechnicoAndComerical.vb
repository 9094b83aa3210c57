Namespace TELTATRA.Business.CHReports
    Public Class ProjectsByTechnicoAndComerical

    End Class
End Namespace
