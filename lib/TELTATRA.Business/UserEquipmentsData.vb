Namespace TELTATRA.Business
    ''' An equipment a user holds, with its code and description.
    Public Class UserEquipmentsData
        Property UserEquipmentId As Long
        Property UserId As Long
        Property EquipmentId As Long
        Property Code As String
        Property Description As String
        Property SerialNumber As String
    End Class
End Namespace
