Namespace TELTATRA.Business
    Public Class BPMcommentslist

    End Class
End Namespace
