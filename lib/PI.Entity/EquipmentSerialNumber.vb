Namespace PI.Entity
    Public Class EquipmentSerialNumber

    End Class
End Namespace
