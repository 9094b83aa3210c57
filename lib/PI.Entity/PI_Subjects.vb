Namespace PI.Entity
    Public Class PI_Subjects
        ''' <summary>
        ''' ID is a Long, and Description is the only other member.
        ''' </summary>
        Property ID As Long
        Property Description As String
    End Class
End Namespace
