Namespace TELTATRA.Business
    Partial Public Class BLEstablishment
        ''' The name and address the NIF lookup service has for the tax number; Nothing (strMessage RecordNotFound) where it has none.
        Function GetEstablishmentFromNIFService(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, pCountryCode As String, pNIFNumber As String, pEstablishmentId As Long, pTitleId As Long, ByRef strMessage As String) As EstablishmentService
            Dim registered = New PI.Business.BLNIFService().CheckNifExists(pCountryCode, pNIFNumber)
            strMessage = If(registered.Count = 0, "RecordNotFound", String.Empty)
            If registered.Count = 0 Then Return Nothing
            Return New EstablishmentService With {.EstablishmentId = pEstablishmentId, .TitleId = pTitleId, .CountryCode = pCountryCode, .NIF = pNIFNumber, .Name = registered(0), .Address = registered(1), .PostalCode = registered(2), .Town = registered(3)}
        End Function
    End Class
End Namespace
