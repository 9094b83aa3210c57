Namespace TELTATRA.Business
    Public Class BLLookupItems
        Public Enum LookupTypes
            TaskManagerStatus
        End Enum
        Property Id As Long
        Property Description As String

        Private Shared ReadOnly Tables As New Dictionary(Of LookupTypes, String) From {{LookupTypes.TaskManagerStatus, "TM_TaskStatus"}}

        ''' The items of the type whose description contains the text; id Long.MaxValue: any item, else that one.
        Shared Function GetData(description As String, lookupTypes As BLLookupItems.LookupTypes, id As Long) As List(Of BLLookupItems)
            Return DataHelper.Query(Of BLLookupItems)("SELECT ID, Description FROM " & Tables(lookupTypes) & " WHERE ifnull(Description, '') LIKE ? AND ? IN (?, ID) ORDER BY Description", DataHelper.Contains(description), id, Long.MaxValue)
        End Function

        ''' The user's rights on the screens of the mobile app.
        Function GetMobileAccessLevelBasedOnUserId(userId As Long) As List(Of BL_WELMERIA_UI_AccessLevels)
            Return New BL_WELMERIA_UI_AccessLevels().GetWELMERIA_UI_AccessLevelData(userId, -1, BLSHLOK_UI.UI_Type.Mobile, 0, 0)
        End Function
    End Class
End Namespace
