Namespace PI.Entity
    Public Class UserGroup
        Property ID As Long
        Property BusinessVerticalId As Long
        Property Description As String
    End Class
End Namespace
