Namespace TELTATRA.Business
    Public Class BLBackupTypes
        Inherits ConfigRecord(Of BLBackupTypes)
        Property BackupTypesId As Long
        Property Description As String

        Function GetAllBackupTypes() As List(Of BLBackupTypes)
            ' "1" is always true, so every backup type is returned, ordered by Description.
            Return Rows("1 ORDER BY Description")
        End Function
    End Class
End Namespace
