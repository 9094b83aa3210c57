Namespace TELTATRA.Business
    ''' Each user's default selections, one row per client and vertical.
    Public Class BLDefaultSettings
        Inherits IdRecord(Of UserSettingsDetails)

        ''' <summary>
        ''' Matches on client, vertical and component together, reading the shared DefaultSettings
        ''' table rather than the per-user rows.
        ''' </summary>
        Function GetDefaultSettings(clientId As Integer, verticalId As Long, ComponentId As Integer) As PI.Entity.DefaultSettings
            Return DataHelper.QueryFirst(Of PI.Entity.DefaultSettings)("SELECT * FROM DefaultSettings WHERE ClientId = ? AND VerticalId = ? AND ComponentId = ?", clientId, verticalId, ComponentId)
        End Function

        Function GetUserSettings(clientId As Integer, verticalId As Long, userId As Integer) As UserSettingsDetails
            ' FirstOrDefault returns Nothing when the user has no row for the client and vertical.
            Return Rows("ClientId = ? AND VerticalId = ? AND UserId = ?", clientId, verticalId, userId).FirstOrDefault()
        End Function

        Function SaveUserSettings(settings As UserSettingsDetails) As Long
            ' The ID is taken from the user's stored row for the client and vertical, or 0 when
            ' there is none, overriding whatever ID the caller set; the save is thus keyed by
            ' client, vertical and user.
            settings.ID = If(GetUserSettings(settings.ClientId, settings.VerticalId, settings.UserId)?.ID, 0)
            Return Save(settings)
        End Function
    End Class

    Public Class UserSettingsDetails
        Property ID As Long
        Property ClientId As Integer
        Property VerticalId As Long
        Property UserId As Integer
        Property ProductId As Integer
        Property DelegationAddressId As Integer
    End Class
End Namespace
