Namespace TELTATRA.Business
    ''' A permission group's (GroupId, a user's PermissionId) rights on one screen (UIName) of a client's web or mobile UI (UIType as BLSHLOK_UI.UI_Type).
    Public Class BL_WELMERIA_UI_AccessLevels
        Property Id As Long
        Property ClientId As Integer
        Property UIType As Integer
        Property UIName As String
        Property GroupId As Long
        Property CanView As Boolean
        Property CanEdit As Boolean

        ''' The rights of the technician's group (of groupId where the technician is unknown); the UI type, client and row id narrow them where not 0.
        Function GetWELMERIA_UI_AccessLevelData(technicianId As Integer, groupId As Long, uiType As Integer, clientId As Integer, Optional accessLevelId As Long = 0) As List(Of BL_WELMERIA_UI_AccessLevels)
            Return DataHelper.Query(Of BL_WELMERIA_UI_AccessLevels)("SELECT * FROM _WELMERIA_UI_AccessLevels WHERE GroupId = ifnull((SELECT PermissionId FROM Users WHERE UserId = ?), ?) AND ? IN (0, UIType) AND ? IN (0, ClientId) AND ? IN (0, Id) ORDER BY UIName",
                                                                    technicianId, groupId, uiType, clientId, accessLevelId)
        End Function
    End Class
End Namespace
