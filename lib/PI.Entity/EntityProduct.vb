Namespace PI.Entity
    Public Class EntityProduct
        Property ID As Long
        Property EntityID As Long
        ''' <summary>
        ''' ProductID is an Integer while EntityID is a Long.
        ''' </summary>
        Property ProductID As Integer
        Property UserId As Integer
    End Class
End Namespace
