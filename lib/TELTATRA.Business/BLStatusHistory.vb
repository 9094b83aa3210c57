Namespace TELTATRA.Business
    Public Class BLStatusHistory
        Property StatusHistoryId As Long
        Property ProjectId As Long
        Property ProjectObjectId As Long
        Property ProjectServiceId As Long
        Property AgendamentorId As Long
        Property TechnicoId As Long
        Property Status As String
        ''' <summary>
        ''' Set from the current date-time when BLStatusMaintenance logs a status change.
        ''' </summary>
        Property ChangedDate As Date?

        Shared Function GetHistoryStatus(ProjectObjectId As Long) As List(Of BLStatusHistory)
            ' Returns the rows that BLStatusMaintenance inserts for the object, newest first by
            ' descending StatusHistoryId.
            Return DataHelper.Query(Of BLStatusHistory)("SELECT * FROM StatusHistory WHERE ProjectObjectId = ? ORDER BY StatusHistoryId DESC", ProjectObjectId)
        End Function
    End Class
End Namespace
