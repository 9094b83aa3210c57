Namespace TELTATRA.Business
    Public Class BLObservation
        Property ObservationId As Long
        Property ID_Product As Long
        Property Description As String

        Shared Function GetObservations(productId As Integer) As List(Of BLObservation)
            Return DataHelper.Query(Of BLObservation)("SELECT * FROM Observation WHERE ID_Product = ?", productId)
        End Function
    End Class
End Namespace
