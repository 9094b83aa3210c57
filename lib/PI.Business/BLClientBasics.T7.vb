Namespace PI.Business
    Partial Public Class BLClientBasics
        Function GetClientCodebyClientID(ClientID As Integer) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT ClientCode FROM Client WHERE clientId = ?", ClientID))
        End Function

        ''' True where one of the client's product settings asks for NIF validation.
        Function CheckNifValidationExists(clientId As Integer) As Boolean
            Return CInt(DataHelper.Scalar("SELECT count(*) FROM ProductSettings WHERE ClientId = ? AND NifValidation", clientId)) > 0
        End Function
    End Class
End Namespace
