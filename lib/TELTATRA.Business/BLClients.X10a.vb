Namespace TELTATRA.Business
    Partial Public Class BLClients
        Property dbEnableSSO As Boolean? = False
    End Class
End Namespace
