Namespace PI.Entity
    Public Class Cluster
        ''' <summary>
        ''' ID is an Integer and Description is a free String; both keep their defaults until set.
        ''' </summary>
        Property ID As Integer
        Property Description As String
    End Class
End Namespace
