Namespace TELTATRA.Business
    ''' A client's app parameters, for a product and checklist (0: any).
    Public Class BLConfigurationParameters
        Property ConfigurationParametersId As Long
        Property ClientId As Integer
        Property ProductId As Integer
        Property ChecklistId As Integer
        Property IsSignatureRequired As Boolean
        Property IsPhotoRequired As Boolean
        Property IsOfflineAllowed As Boolean

        ''' The checklist's own, else the product's, else the client's.
        Function GetConfigurationParameters(clientId As Integer, technicianId As Integer, productId As Integer, checklistId As Integer) As BLConfigurationParameters
            Return DataHelper.QueryFirst(Of BLConfigurationParameters)("SELECT * FROM ConfigurationParameters WHERE ClientId = ? AND ProductId IN (0, ?) AND ChecklistId IN (0, ?) ORDER BY ChecklistId DESC, ProductId DESC", clientId, productId, checklistId)
        End Function

        ''' The client's, for any product or one the technician has.
        Function GetConfigurationParameterList(clientId As Integer, technicianId As Integer) As List(Of BLConfigurationParameters)
            Return DataHelper.Query(Of BLConfigurationParameters)("SELECT * FROM ConfigurationParameters WHERE ClientId = ? AND (ProductId = 0 OR ProductId IN (SELECT ProductId FROM UserSettingsDetails WHERE UserId = ?)) ORDER BY ProductId, ChecklistId", clientId, technicianId)
        End Function
    End Class
End Namespace
