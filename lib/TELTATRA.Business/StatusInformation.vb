Namespace TELTATRA.Business
    ''' <summary>
    ''' Holds one Status text and nothing else.
    ''' </summary>
    Public Class StatusInformation
        Property Status As String
    End Class
End Namespace
