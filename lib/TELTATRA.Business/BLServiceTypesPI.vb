Namespace TELTATRA.Business
    Public Class BLServiceTypesPI

    End Class
End Namespace
