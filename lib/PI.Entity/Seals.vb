Namespace PI.Entity
    Public Class Seals
        Property SealsId As Long
        Property SealNumber As String
        Property Description As String
    End Class
End Namespace
