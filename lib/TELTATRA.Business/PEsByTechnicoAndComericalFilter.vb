Namespace TELTATRA.Business
    Public Class PEsByTechnicoAndComericalFilter

    End Class
End Namespace
