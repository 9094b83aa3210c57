Namespace TELTATRA.Business
    Public Class EntityLookup

    End Class
End Namespace
