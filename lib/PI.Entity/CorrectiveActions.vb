Namespace PI.Entity
    Public Class CorrectiveActions
        Property CorrectiveActionsId As Long
        Property CorrectiveActionsGroupId As Long
        Property PIServiceTypesId As Long
        Property Description As String
        ''' <summary>
        ''' GroupType and GroupDescription repeat fields held on CorrectiveActionsGroup, so the
        ''' class carries them flat.
        ''' </summary>
        Property GroupType As String
        Property GroupDescription As String
    End Class
End Namespace
