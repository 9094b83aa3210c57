Namespace PI.Entity
    Public Class CustomDictionary
        ''' <summary>
        ''' Key and Value are both Strings; the class itself does not keep keys unique.
        ''' </summary>
        Property Key As String
        Property Value As String
    End Class
End Namespace
