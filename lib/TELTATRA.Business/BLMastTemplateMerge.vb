Namespace TELTATRA.Business
    Public Class BLMastTemplateMerge

    End Class
End Namespace
