Namespace TELTATRA.Business
    ''' Backups taken; a deleted one keeps its row, marked with who deleted it.
    Public Class BLBackupHistory
        Inherits ConfigRecord(Of BLBackupHistory)
        Property BackupHistoryId As Long
        Property BackupTypesId As Long
        Property FileName As String
        Property BackupDate As Date?

        Function BackupHistorySaveOrUpdate(backupHistory As BLBackupHistory, ByRef messageKey As String) As Long
            ' Only backups with no DeletedBy count as duplicates, so a file name can be saved
            ' again once its earlier backup is marked deleted. messageKey is passed on to
            ' SaveRecord by reference.
            Return SaveRecord(backupHistory, CountOthers(backupHistory.BackupHistoryId, "FileName = ? AND DeletedBy IS NULL", backupHistory.FileName), messageKey)
        End Function

        Function DeleteBackupHistory(loginUserId As Integer, pBackupHistoryId As Long) As Boolean
            ' The DeletedBy IS NULL guard makes a second delete of the same backup return False
            ' and keeps the first user recorded.
            Return DataHelper.Execute("UPDATE BackupHistory SET DeletedBy = ? WHERE BackupHistoryId = ? AND DeletedBy IS NULL", loginUserId, pBackupHistoryId) > 0
        End Function
    End Class
End Namespace
