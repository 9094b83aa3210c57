Namespace PI.Entity
    ''' The product row as PI.Business.BLPIServiceTypes reads and writes it.
    Public Class BLPIServiceTypes
        Inherits TELTATRA.Business.BLPIServiceTypes
    End Class
End Namespace
