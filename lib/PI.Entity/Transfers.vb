Namespace PI.Entity
    Public Class Transfers
        Property TransfersId As Long
        Property EstablishmentId As Long
        Property FromLocation As String
        Property ToLocation As String
        Property TransferDate As Date
        Property Latitude As String
        Property Longitude As String
        Property UserId As Integer
    End Class
End Namespace
