Namespace TELTATRA.Business
    ''' <summary>
    ''' A plain id and name pair.
    ''' </summary>
    Public Class LookupData
        Property Id As Long
        Property Name As String
    End Class
End Namespace
