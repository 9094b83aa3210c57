Namespace PI.Entity
    ''' The figures of the same period one year before.
    Public Class HomologAverageData
        Property FromDate As Date
        Property ToDate As Date
        Property InspectionCount As Long
        Property NegativeResponseCount As Long
        Property NonConfirmityAverage As Decimal
    End Class
End Namespace
