Namespace TELTATRA.Business
    ''' A step of a product's inspection completion (Code, e.g. a signature or mail) and whether it is on.
    Public Class BLInspectionCompleteSettings
        Property InspectionCompleteSettingsId As Long
        Property ProductId As Integer
        Property Code As String
        Property Description As String
        Property IsEnabled As Boolean
        Property SortOrder As Integer

        ''' The settings of the inspection's product.
        Function InspectionCompleteSettings(scheduleId As Integer) As List(Of BLInspectionCompleteSettings)
            Return DataHelper.Query(Of BLInspectionCompleteSettings)("SELECT s.* FROM InspectionCompleteSettings s JOIN Schedule i ON i.productId = s.ProductId WHERE scheduleId = ? ORDER BY SortOrder", scheduleId)
        End Function
    End Class
End Namespace
