Namespace PI.Entity
    Public Class TaskWorkFlow
        Property ID As Long
        Property ClientId As Integer
        Property Description As String
        Property AnswerId As Long
        Property TaskTypeId As Integer
        Property TaskId As Long
    End Class
End Namespace
