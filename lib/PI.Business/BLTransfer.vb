Namespace PI.Business
    Partial Public Class BLTransfer
        ''' The object's latest transfer; Nothing where it has none.
        Function GetCurrentLocation(establishmentId As Integer) As PI.Entity.Transfers
            Return DataHelper.QueryFirst(Of PI.Entity.Transfers)("SELECT * FROM Transfers WHERE EstablishmentId = ? ORDER BY TransferDate DESC, TransfersId DESC LIMIT 1", establishmentId)
        End Function

        ''' Returns the transfer's id; 0 where no object has its EstablishmentId.
        Function SaveTransfer(transfer As PI.Entity.Transfers) As Long
            If DataHelper.Scalar("SELECT 1 FROM Establishment WHERE establishmentId = ?", transfer.EstablishmentId) Is Nothing Then Return 0
            Return DataHelper.Save("Transfers", transfer)
        End Function
    End Class
End Namespace
