Namespace TELTATRA.Business
    ''' <summary>
    ''' Inspection and installation type statistics, built through the inherited Dgeg.
    ''' </summary>
    Public Class BLStatisticsDGEG
        Inherits BLScheduleStatistics

        Function GetStatisticsDGEG(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, productId As Long, delegationAddressId As Long, cancelled As Boolean, ByRef errorCode As String) As DataTable
            ' The condition's one mark takes cancelled, passed last: True keeps every status,
            ' False drops cancelled ones. IS NOT keeps a NULL status.
            Return Dgeg("inspectionType, installationType, ", "(? OR status IS NOT 'Cancelled')", isScheduleDate, fromMonth, fromYear, toMonth, toYear, inspectionTypeCount, installationTypeCount, productId, delegationAddressId, errorCode, cancelled)
        End Function
    End Class
End Namespace
