Namespace PI.Entity
    Public Class MultiLineObservation
        Property ID As Long
        Property ClientId As Integer
        Property ServiceConfigId As Long
        Property Description As String
        ''' <summary>
        ''' ObservationText is a String kept apart from Description; ServiceConfigId is a Long.
        ''' </summary>
        Property ObservationText As String
    End Class
End Namespace
