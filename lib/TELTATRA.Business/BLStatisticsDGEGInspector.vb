Namespace TELTATRA.Business
    ''' <summary>
    ''' Per-inspector statistics, built through the inherited Dgeg.
    ''' </summary>
    Public Class BLStatisticsDGEGInspector
        Inherits BLScheduleStatistics

        Function GetStatisticsDGEGInspector(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, technicianId As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, productId As Long, delegationAddressId As Long, ByRef errorCode As String) As DataTable
            ' technicianId fills the condition's one mark, and 0 lifts the inspector filter. The
            ' column list passed to Dgeg leads with technician.
            Return Dgeg("technician, inspectionType, installationType, ", "? IN (0, inspectorId)", isScheduleDate, fromMonth, fromYear, toMonth, toYear, inspectionTypeCount, installationTypeCount, productId, delegationAddressId, errorCode, technicianId)
        End Function

        Function GetStatisticsDGEGInspectorExportExcel(isScheduleDate As Boolean, fromMonth As Integer, fromYear As Integer, toMonth As Integer, toYear As Integer, technicianId As Integer, ByRef inspectionTypeCount As Integer, ByRef installationTypeCount As Integer, productId As Long, delegationAddressId As Long, ByRef errorCode As String) As DataTable
            ' Returns the same DataTable as GetStatisticsDGEGInspector; unlike the county export,
            ' no file is written here.
            Return GetStatisticsDGEGInspector(isScheduleDate, fromMonth, fromYear, toMonth, toYear, technicianId, inspectionTypeCount, installationTypeCount, productId, delegationAddressId, errorCode)
        End Function
    End Class
End Namespace
