Namespace TELTATRA.Business
    ''' Backups taken; a deleted one keeps its row, marked with who deleted it.
    Public Class BLBackupHistory
        Inherits ConfigRecord(Of BLBackupHistory)
        Property BackupHistoryId As Long
        Property BackupTypesId As Long
        Property FileName As String
        Property BackupDate As Date?

        Function BackupHistorySaveOrUpdate(o As BLBackupHistory, ByRef messageKey As String) As Long
            Return SaveRecord(o, CountOthers(o.BackupHistoryId, "FileName = ? AND DeletedBy IS NULL", o.FileName), messageKey)
        End Function

        Function DeleteBackupHistory(user As Integer, id As Long) As Boolean
            Return DataHelper.Execute("UPDATE BackupHistory SET DeletedBy = ? WHERE BackupHistoryId = ? AND DeletedBy IS NULL", user, id) > 0
        End Function
    End Class
End Namespace
