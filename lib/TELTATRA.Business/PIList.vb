Namespace TELTATRA.Business
    ''' <summary>
    ''' A plain id and name pair, shaped like LookupData.
    ''' </summary>
    Public Class PIList
        Property Id As Long
        Property Name As String
    End Class
End Namespace
