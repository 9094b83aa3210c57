Namespace TELTATRA.Business
    Partial Public Class BLClients
        Function UpdateClientBasics(clientBasics As BLClients) As String
            Return UpdateClients(clientBasics)
        End Function
    End Class
End Namespace
