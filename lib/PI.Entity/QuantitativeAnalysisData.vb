Namespace PI.Entity
    Public Class QuantitativeAnalysisData
        ''' <summary>
        ''' Period is a String, so no date type checks its format.
        ''' </summary>
        Property Period As String
        Property InspectionCount As Long
        Property ResponseCount As Long
        Property NegativeResponseCount As Long
    End Class
End Namespace
