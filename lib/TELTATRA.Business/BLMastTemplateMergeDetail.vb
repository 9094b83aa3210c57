Namespace TELTATRA.Business
    Public Class BLMastTemplateMergeDetail

    End Class
End Namespace
