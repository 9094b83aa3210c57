Namespace PI.Entity
    Public Class ClusterRendas
        Property ID As Integer
        Property ClusterId As Integer
        Property Description As String
        ''' <summary>
        ''' Renda is a Decimal and ClusterId an Integer, the type of Cluster.ID.
        ''' </summary>
        Property Renda As Decimal
    End Class
End Namespace
