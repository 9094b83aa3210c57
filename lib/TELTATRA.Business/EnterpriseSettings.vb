Namespace TELTATRA.Business
    ''' What an app screen (component) of a client and vertical needs at start.
    Public Class EnterpriseSettings
        Property CultureInfo As String
        Property Enterprise As PI.Entity.EnterpriseSetting
        Property BusinessVertical As PI.Entity.BusinessVerticals
        Property DefaultSettings As PI.Entity.DefaultSettings
        Property Theme As MobilityThemeConfiguration
        Property UserSettings As List(Of PI.Entity.UserSettings)
    End Class
End Namespace
