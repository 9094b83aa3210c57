Namespace PI.Entity
    Public Class PI_CheckListAdditonalSignature
        Property ID As Long
        Property ID_PI_ChecklistExecution As Long
        Property Name As String
        Property Signature As String
        Property UserId As Long
    End Class
End Namespace
