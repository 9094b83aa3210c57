Namespace TELTATRA.Business
    Partial Public Class BLLookupItems
        ''' The codes of the project's objects (pEstablishmentID 0: all of them, else that one).
        Function GetLookUpProjectObjectsCode(pProjectID As Long, pEstablishmentID As Long) As List(Of BLLookupItems)
            Return DataHelper.Query(Of BLLookupItems)("SELECT establishmentId AS Id, establishmentCode AS Description FROM Establishment WHERE entityId = ? AND ? IN (0, establishmentId) ORDER BY establishmentCode", pProjectID, pEstablishmentID)
        End Function
    End Class
End Namespace
