Namespace PI.Entity
    Public Class ConsentData
        Property ID As Long
        Property ObjectId As Long
        Property ContactName As String
        Property Email As String
        Property Consent As Boolean
        ''' <summary>
        ''' ConsentDate is nullable, so no date need be stored; the class does not tie it to
        ''' Consent.
        ''' </summary>
        Property ConsentDate As DateTime?
    End Class
End Namespace
