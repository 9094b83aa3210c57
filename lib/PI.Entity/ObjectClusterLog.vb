Namespace PI.Entity
    ''' The points an object (establishment) achieved in its cluster; Active marks the object's current log.
    Public Class ObjectClusterLog
        Property ID As Long
        Property ClientID As Integer
        Property VerticalID As Integer
        Property EstablishmentID As Long
        Property ClusterID As Integer
        Property Description As String
        Property AchievedPoints As Decimal
        Property LogDate As DateTime?
        Property Active As Boolean
    End Class
End Namespace
