Namespace PI.Entity
    Public Class CorrectiveActionsGroup
        ''' <summary>
        ''' CorrectiveActionsGroupId is a Long, the type CorrectiveActions uses for it.
        ''' </summary>
        Property CorrectiveActionsGroupId As Long
        Property GroupType As String
        Property Description As String
    End Class
End Namespace
