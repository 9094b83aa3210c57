Namespace TELTATRA.Business
    Public Class BLLookupItems
        ''' The user's rights on the screens of the mobile app.
        Function GetMobileAccessLevelBasedOnUserId(userId As Long) As List(Of BL_WELMERIA_UI_AccessLevels)
            Return New BL_WELMERIA_UI_AccessLevels().GetWELMERIA_UI_AccessLevelData(userId, -1, BLSHLOK_UI.UI_Type.Mobile, 0, 0)
        End Function
    End Class
End Namespace
