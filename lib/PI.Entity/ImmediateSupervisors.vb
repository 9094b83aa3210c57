Namespace PI.Entity
    Public Class ImmediateSupervisors
        Property ID As Long
        Property ClientId As Integer
        Property ID_PI_Entity As Long
        Property UserId As Long
        ''' <summary>
        ''' UserId and ImmediateSupervisorId are both Longs, while ClientId is an Integer.
        ''' </summary>
        Property ImmediateSupervisorId As Long
        Property UserName As String
        Property SupervisorName As String
    End Class
End Namespace
