Namespace TELTATRA.Business
    Partial Public Class BLServiceTypes
        ''' The product's checklists; productId 0: those of the user's products.
        Function GetChecklistByProductId(userId As Integer, productId As Integer) As List(Of BLServiceTypes)
            Return Checklists("(PIServiceTypeId = ? OR ? = 0 AND PIServiceTypeId IN (SELECT ProductId FROM UserSettingsDetails WHERE UserId = ?))", productId, productId, userId)
        End Function
    End Class
End Namespace
