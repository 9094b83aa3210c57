Namespace PI.EscalationBusiness
    ''' An inspection's product, object and inspector (BLCommon.GetProductId).
    Public Class NotificationBasicDetails
        Property ProductID As Integer
        Property ObjectID As Long
        Property InspectorID As Long
    End Class
End Namespace
