Namespace PI.Entity
    ''' ClientName is read from Client.
    Public Class EnterpriseSetting
        Property EnterpriseSettingId As Long
        Property ClientId As Long
        ''' <summary>
        ''' DefaultLanguageId is an Integer, while the two home screen ids are Longs; all three are
        ''' 0 on a new instance.
        ''' </summary>
        Property DefaultLanguageId As Integer
        Property WebHomeScreenId As Long
        Property MobileHomeScreenId As Long
        Property ClientName As String
    End Class
End Namespace
