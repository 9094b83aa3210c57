Namespace PI.Entity
    ''' The state, country and range (km) a client's vertical starts a component's searches with.
    Public Class DefaultSettings
        Property ID As Long
        Property ClientId As Integer
        Property VerticalId As Long
        Property ComponentId As Integer
        Property State As String
        Property Country As String
        Property RangeKm As Decimal
    End Class
End Namespace
