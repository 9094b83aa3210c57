Namespace TELTATRA.Business
    ''' The service files create it and call no member of it yet.
    Public Class BLClientParameters
    End Class
End Namespace
