Namespace TELTATRA.Business
    Partial Public Class BLClients
        Property dbEnableSSO As Boolean?
    End Class
End Namespace
