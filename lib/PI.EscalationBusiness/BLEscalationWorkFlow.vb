Namespace PI.EscalationBusiness
    ''' A client's escalation workflows (table EscalationWorkFlow).
    Public Class BLEscalationWorkFlow
        Function GetAllEscalationWorkFlow(clientId As Integer) As List(Of PI.Entity.EscalationWorkFlow)
            Return DataHelper.Query(Of PI.Entity.EscalationWorkFlow)("SELECT * FROM EscalationWorkFlow WHERE ClientId = ? ORDER BY Description", clientId)
        End Function
    End Class
End Namespace
