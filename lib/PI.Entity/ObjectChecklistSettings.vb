Namespace PI.Entity
    Public Class ObjectChecklistSettings
        Property ID As Long
        Property ProductID As Integer
        ''' <summary>
        ''' ChecklistID is an Integer while ObjectID is a Long.
        ''' </summary>
        Property ChecklistID As Integer
        Property ObjectID As Long
    End Class
End Namespace
