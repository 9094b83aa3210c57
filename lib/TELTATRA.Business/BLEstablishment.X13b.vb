Namespace TELTATRA.Business
    Partial Public Class BLEstablishment
        Function GetEstablishmentByEntity(pEntityId As Integer) As List(Of BLEstablishment)
            Return DataHelper.Query(Of BLEstablishment)("SELECT * FROM Establishment WHERE entityId = ? ORDER BY establishmentName", pEntityId)
        End Function

        Function GetEstablishmentByProjectObjectID(pProjectObjectID As Long) As List(Of BLEstablishment)
            Return DataHelper.Query(Of BLEstablishment)("SELECT * FROM Establishment WHERE establishmentId = ?", pProjectObjectID)
        End Function

        ''' Objects whose name or their entity's NIF contains the text.
        Function GetAllEstablishmentByNameAndNIF(searchText As String) As List(Of BLEstablishment)
            Return DataHelper.Query(Of BLEstablishment)("SELECT o.* FROM Establishment o LEFT JOIN Entity e USING (entityId) WHERE ifnull(establishmentName, '') || ' ' || ifnull(e.NIF, '') LIKE ? ORDER BY establishmentName", DataHelper.Contains(searchText))
        End Function

        ''' The name, address, postal code and town the NIF lookup service has for the number; Nothing (strMessage "NIFNotFound") where it has none.
        Function GetEstablishmentFromNIFService(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, pCountryCode As String, pNIFNumber As String, pEstablishmentId As Long, pTitleId As Long, ByRef strMessage As String) As EstablishmentService
            Dim found = New PI.Business.BLNIFService().CheckNifExists(pCountryCode, pNIFNumber)
            If found.Count < 4 Then strMessage = "NIFNotFound" : Return Nothing
            strMessage = ""
            Return New EstablishmentService With {.EstablishmentId = pEstablishmentId, .TitleId = pTitleId, .CountryCode = pCountryCode, .NIF = pNIFNumber, .Name = found(0), .Address = found(1), .PostalCode = found(2), .Town = found(3)}
        End Function
    End Class
End Namespace
