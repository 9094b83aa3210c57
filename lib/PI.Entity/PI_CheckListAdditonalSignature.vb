Namespace PI.Entity
    Public Class PI_CheckListAdditonalSignature
        Property ID As Long
        Property ID_PI_ChecklistExecution As Long
        Property Name As String
        ''' <summary>
        ''' Signature is held as a String; UserId is a Long while ServiceTypeId is an Integer.
        ''' </summary>
        Property Signature As String
        Property UserId As Long
        Property ServiceTypeId As Integer
        Property Code As String
        Property Description As String
    End Class
End Namespace
