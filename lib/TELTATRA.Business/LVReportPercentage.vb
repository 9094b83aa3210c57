Namespace TELTATRA.Business
    ''' <summary>
    ''' An inspection count with its approved and failed percentages.
    ''' </summary>
    Public Class LVReportPercentage
        Property Inspections As Integer
        Property ApprovedPercentage As Decimal
        Property FailedPercentage As Decimal
    End Class
End Namespace
