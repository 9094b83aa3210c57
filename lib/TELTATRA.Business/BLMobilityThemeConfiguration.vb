Namespace TELTATRA.Business
    Public Class BLMobilityThemeConfiguration
        ''' Saving a component's theme again replaces it; returns its id.
        Function SaveMobilityTheme(clientId As Integer, verticalId As Long, theme As MobilityThemeConfiguration) As Long
            theme.ClientId = clientId
            theme.VerticalId = verticalId
            ' Client and vertical come from the arguments, and the id is that of the row for the
            ' same client, vertical and component, or 0; any id the theme brought is dropped.
            theme.MobilityThemeConfigurationId = If(GetMobilityTheme(clientId, verticalId, theme.ComponentId)?.MobilityThemeConfigurationId, 0)
            Return DataHelper.Save("MobilityThemeConfiguration", theme)
        End Function

        Function GetMobilityTheme(clientId As Integer, verticalId As Long, componentId As Integer) As MobilityThemeConfiguration
            ' Client, vertical and component together pick the row; the first match is returned.
            Return DataHelper.QueryFirst(Of MobilityThemeConfiguration)("SELECT * FROM MobilityThemeConfiguration WHERE ClientId = ? AND VerticalId = ? AND ComponentId = ?", clientId, verticalId, componentId)
        End Function
    End Class
End Namespace
