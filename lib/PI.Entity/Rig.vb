Namespace PI.Entity
    Public Class Rig
        Property ID As Long
        ''' <summary>
        ''' ID_LocationMaster is a Long, the same type as ID.
        ''' </summary>
        Property ID_LocationMaster As Long
        Property Description As String
    End Class
End Namespace
