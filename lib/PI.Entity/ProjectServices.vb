Namespace PI.Entity
    ''' A service (checklist, ServiceId) of a project object.
    Public Class ProjectServices
        Property ProjectServicesId As Long
        Property ProjectObjectId As Long
        Property ServiceId As Long
        Property IsRelatorio As Boolean
        Property Carga As Decimal
    End Class
End Namespace
