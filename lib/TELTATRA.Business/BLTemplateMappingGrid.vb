Namespace TELTATRA.Business
    Public Class BLTemplateMappingGrid

    End Class
End Namespace
