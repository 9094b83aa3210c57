Namespace PI.Entity
    Public Class ChecklistExecutionDetailsBOM
        Property Id As Long
        Property ScheduleId As Long
        Property ChecklistExecutionId As Long
        Property BPMExecutionId As Long
        Property ItemCode As String
        Property Description As String
        ''' <summary>
        ''' Quantity is a Decimal, so fractional amounts keep their exact decimal digits; Unit is
        ''' free text held next to it.
        ''' </summary>
        Property Quantity As Decimal
        Property Unit As String
        Property UserId As Integer
    End Class
End Namespace
