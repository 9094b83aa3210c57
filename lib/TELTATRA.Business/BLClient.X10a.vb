Namespace TELTATRA.Business
    Partial Public Class BLClient
        Function GetEnterpriseSettings(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, componentId As Integer) As EnterpriseSettings
            Return New EnterpriseSettings With {
                .CultureInfo = New PI.Business.BLUsers().GetLanguageCode(languageId),
                .Enterprise = DataHelper.QueryFirst(Of PI.Entity.EnterpriseSetting)("SELECT s.*, clientName AS ClientName FROM EnterpriseSetting s JOIN Client c ON c.clientId = s.ClientId WHERE s.ClientId = ?", clientId),
                .BusinessVertical = New BLBusinessVerticals().GetBusinessVerticalsById(clientId, verticalId),
                .DefaultSettings = New BLDefaultSettings().GetDefaultSettings(clientId, verticalId, componentId),
                .Theme = New BLMobilityThemeConfiguration().GetMobilityTheme(clientId, verticalId, componentId),
                .UserSettings = New BLUsersProduct().GetUsersDefaultProductChecklist(userId)}
        End Function
    End Class
End Namespace
