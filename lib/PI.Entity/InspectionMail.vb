Namespace PI.Entity
    Public Class InspectionMail

    End Class
End Namespace
