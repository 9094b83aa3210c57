Namespace PI.Business
    ''' The outside APIs a client (enterprise) uses (table EnterpriseAPI); one row per API name.
    Public Class BLEnterpiseAPI
        Inherits TELTATRA.Business.IdRecord(Of PI.Entity.EnterpriseAPI)

        Function GetEnterpriseAPI(clientId As Integer) As List(Of PI.Entity.EnterpriseAPI)
            ' Sorted by APIName, which UpdateEnterpriseApi keeps unique per client.
            Return Rows("ClientId = ? ORDER BY APIName", clientId)
        End Function

        Function GetEnterpriseValues(enterpriseId As Long) As PI.Entity.EnterpriseAPI
            Return ById(enterpriseId)
        End Function

        Function UpdateEnterpriseApi(enterprise As PI.Entity.EnterpriseAPI) As String
            ' The record's own ID is excluded, so an edit may keep its APIName while another row
            ' of the client with that name blocks it.
            If Rows("ClientId = ? AND APIName = ? AND ID <> ?", enterprise.ClientId, enterprise.APIName, enterprise.ID).Any() Then Return "RecordAlreadyExists"
            ' The results are message keys rather than ids. Save returning 0 is read as no row
            ' with that ID.
            Return If(Save(enterprise) = 0, "RecordNotFound", "RecordSavedSuccessfully")
        End Function
    End Class
End Namespace
