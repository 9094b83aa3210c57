Namespace TELTATRA.Business
    Public Class BLSynchronizationManagement
        Property SynchronizationManagementId As Long
        Property ChecklistId As Long
        Property SynchronizedDate As DateTime

        ''' <summary>
        ''' Returns the checklist's synchronization records with the newest SynchronizedDate first,
        ''' so the first item is the latest sync.
        ''' </summary>
        Shared Function GetSynchronizationList(checklistId As Long) As List(Of BLSynchronizationManagement)
            Return DataHelper.Query(Of BLSynchronizationManagement)("SELECT * FROM SynchronizationManagement WHERE ChecklistId = ? ORDER BY SynchronizedDate DESC", checklistId)
        End Function
    End Class
End Namespace
