Namespace PI.Business
    ''' The service's deletes by level, as TELTATRA.Business.BLDelete does them.
    Public Class BLDelete
        Inherits TELTATRA.Business.BLDelete
    End Class
End Namespace
