Namespace TELTATRA.Business
    ''' Each user's default selections, one row per client and vertical.
    Public Class BLDefaultSettings
        Inherits IdRecord(Of UserSettingsDetails)

        Function GetUserSettings(client As Integer, v As Long, user As Integer) As UserSettingsDetails
            Return Rows("ClientId = ? AND VerticalId = ? AND UserId = ?", client, v, user).FirstOrDefault()
        End Function

        Function SaveUserSettings(o As UserSettingsDetails) As Long
            o.ID = If(GetUserSettings(o.ClientId, o.VerticalId, o.UserId)?.ID, 0)
            Return Save(o)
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
