Namespace TELTATRA.Business
    Public Class BLLookUpMaster
        Function GetAllLookUpMaster(clientId As Integer) As List(Of PI.Entity.LookUpMaster)
            ' Rows of other clients never appear, and the masters come sorted by their Description
            ' text.
            Return DataHelper.Query(Of PI.Entity.LookUpMaster)("SELECT * FROM LookupMaster WHERE ClientId = ? ORDER BY Description", clientId)
        End Function
    End Class
End Namespace
