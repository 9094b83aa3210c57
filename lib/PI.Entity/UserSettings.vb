Namespace PI.Entity
    Public Class UserSettings
        Property UserSettingsId As Long
        Property UserId As Integer
        Property ProductId As Integer
        Property ChecklistId As Integer
    End Class
End Namespace
