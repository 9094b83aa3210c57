Namespace TELTATRA.Business
    ''' A group's (GroupId) access to one UI screen (IdShlok_UI); table _SHLOK_UI_AccessLevels, one row a pair.
    Public Class BL_SHLOK_UI_AccessLevels
        Inherits ConfigRecord(Of BL_SHLOK_UI_AccessLevels)
        Property Id As Long
        Property IdShlok_UI As Long
        Property GroupId As Long
        Property CanView As Boolean
        Property CanEdit As Boolean

        Function InsertSHLOK_UI_AccessLevels(pEntity As BL_SHLOK_UI_AccessLevels, ByRef messageKey As String) As Long
            ' A duplicate is another row (different Id) for the same screen and group; that count
            ' goes to SaveRecord, which can set messageKey through ByRef.
            Return SaveRecord(pEntity, Rows("Id <> ? AND IdShlok_UI = ? AND GroupId = ?", pEntity.Id, pEntity.IdShlok_UI, pEntity.GroupId).Count, messageKey)
        End Function

        Function UpdateSHLOK_UI_AccessLevels(pEntity As BL_SHLOK_UI_AccessLevels, ByRef messageKey As String) As Long
            ' Update takes the same duplicate check and save as insert.
            Return InsertSHLOK_UI_AccessLevels(pEntity, messageKey)
        End Function

        Function DeleteSHLOK_UI_AccessLevels(pId As Integer) As Long
            ' Returns what DataHelper.Execute gives for the delete.
            Return DataHelper.Execute("DELETE FROM _SHLOK_UI_AccessLevels WHERE Id = ?", pId)
        End Function

        Shared Function GetSHLOK_UI_AccessLevel(IdShlok_UI As Long, GroupId As Long) As BL_SHLOK_UI_AccessLevels
            ' Loads all of the group's rows and searches them in memory; Nothing where the screen
            ' has no row for that group.
            Return GetAllSHLOK_UI_AccessLevel(GroupId).FirstOrDefault(Function(a) a.IdShlok_UI = IdShlok_UI)
        End Function

        Shared Function GetAllSHLOK_UI_AccessLevel(GroupId As Long) As List(Of BL_SHLOK_UI_AccessLevels)
            Return Rows("GroupId = ?", GroupId)
        End Function
    End Class
End Namespace
