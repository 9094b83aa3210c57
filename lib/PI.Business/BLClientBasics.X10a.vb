Namespace PI.Business
    Partial Public Class BLClientBasics
        Function GetEnterpriseInfo(clientId As Integer) As PI.Entity.Enterprise
            Return New TELTATRA.Business.BLClient().GetEnterprisebyId(clientId)
        End Function
    End Class
End Namespace
