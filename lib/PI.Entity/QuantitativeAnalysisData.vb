Namespace PI.Entity
    Public Class QuantitativeAnalysisData

    End Class
End Namespace
