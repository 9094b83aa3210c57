Namespace TELTATRA.Business
    ''' The iPad app's theme of one screen component of a client and vertical (table MobilityThemeConfiguration).
    Public Class MobilityThemeConfiguration
        Property MobilityThemeConfigurationId As Long
        Property ClientId As Integer
        Property VerticalId As Long
        Property ComponentId As Integer
        Property BackgroundColor As String
        Property FontColor As String
        Property FontSize As Integer
    End Class
End Namespace
