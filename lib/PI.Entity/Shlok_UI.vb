Namespace PI.Entity
    Public Class Shlok_UI
        Property SHLOK_UIId As Long
        Property ClientId As Integer
        Property UIType As Integer
        Property Name As String
    End Class
End Namespace
