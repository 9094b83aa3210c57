Namespace TELTATRA.Business
    ''' <summary>
    ''' Access levels, stored through ConfigRecord's shared helpers and keyed by AccessLevelId.
    ''' </summary>
    Public Class BLAccessLevel
        Inherits ConfigRecord(Of BLAccessLevel)
        Property AccessLevelId As Long
        Property Description As String

        Shared Function DeleteAccessLevels(AccessLevelID As Long) As String
            Return DeleteRecord(AccessLevelID)
        End Function

        Shared Function GetAccessLevel(AccessLevelID As Long) As List(Of BLAccessLevel)
            Return ById(AccessLevelID)
        End Function

        Shared Function GetAllAccessLevels() As List(Of BLAccessLevel)
            ' Rows takes a condition; '1' matches every level.
            Return Rows("1 ORDER BY Description")
        End Function

        Shared Function GetAccessLevelsForDropDown() As List(Of BLAccessLevel)
            ' Loads only the id and description of each level.
            Return DataHelper.Query(Of BLAccessLevel)("SELECT AccessLevelId, Description FROM AccessLevel ORDER BY Description")
        End Function

        ''' True when every level of both lists was saved.
        Function SaveAccesslevels(newAccessLevels As List(Of BLAccessLevel), updatedAccessLevels As List(Of BLAccessLevel)) As Boolean
            ' Both lists go through the same save, and a result of 0 counts as a failure whose
            ' message is dropped. Count() walks the whole sequence, so every level is tried even
            ' after one fails.
            Return newAccessLevels.Concat(updatedAccessLevels).Where(Function(a) InsertAccessLevel(a, Nothing) = 0).Count() = 0
        End Function

        Function InsertAccessLevel(pEntity As BLAccessLevel, ByRef messageKey As String) As Long
            ' CountOthers is given this level's id and its Description. SaveRecord receives that
            ' result together with the message key.
            Return SaveRecord(pEntity, CountOthers(pEntity.AccessLevelId, "Description = ?", pEntity.Description), messageKey)
        End Function

        Function UpdateAccessLevel(pEntity As BLAccessLevel, ByRef messageKey As String) As Long
            ' An update takes the same path as an insert.
            Return InsertAccessLevel(pEntity, messageKey)
        End Function

        Function DeleteAccessLevel(pId As Integer) As Long
            Return DeleteRows(pId)
        End Function

        ''' Appends the client's message, timed, to the day's file in the LogFolder setting.
        Shared Sub WriteLog(StrMessage As String)
            ' CreateDirectory also returns a folder that already exists, so only the LogFolder
            ' setting is needed.
            Dim folder = Directory.CreateDirectory(BaseBusiness.GetSetting("LogFolder")).FullName
            ' One file per local day, named yyyyMMdd.log; each line starts with a sortable
            ' timestamp.
            File.AppendAllText(Path.Combine(folder, Date.Now.ToString("yyyyMMdd") & ".log"), Date.Now.ToString("s") & " " & StrMessage & Environment.NewLine)
        End Sub
    End Class
End Namespace
