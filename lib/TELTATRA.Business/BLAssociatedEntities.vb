Namespace TELTATRA.Business
    Public Class BLAssociatedEntities
        Property Id As Long
        Property Code As String
        Property Name As String

        Function getEntityPopupData(page As Integer, size As Integer, ByRef count As Integer, filter As String, productId As Integer, entityType As String) As List(Of BLAssociatedEntities)
            Return BLInvoiceReport.Popup(Of BLAssociatedEntities)("Entity", BLInvoiceReport.ForProduct & " AND entityTypeId IN (SELECT EntityTypeId FROM EntityType WHERE EntityType = ?)", page, size, count, filter, 0, productId, entityType)
        End Function

        Function getObjectPopupData(entityId As Integer, page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLAssociatedEntities)
            Return BLInvoiceReport.Popup(Of BLAssociatedEntities)("Establishment", "1", page, size, count, filter, entityId)
        End Function
    End Class
End Namespace
