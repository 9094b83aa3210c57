Namespace PI.Entity
    Public Class EquipmentSerialNumber
        Property ID As Long
        Property UserId As Integer
        Property EquipmentId As Integer
        Property Code As String
        Property Description As String
        ''' <summary>
        ''' SerialNumber is a String, so leading zeros and letters are kept exactly as given.
        ''' </summary>
        Property SerialNumber As String
    End Class
End Namespace
