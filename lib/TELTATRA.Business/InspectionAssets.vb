Namespace TELTATRA.Business
    ''' <summary>
    ''' A row of table InspectionAssets: one asset in one inspection, stamped with the client and
    ''' user that saved it.
    ''' </summary>
    Public Class InspectionAssets
        Property InspectionAssetsId As Long
        Property ScheduleId As Long
        Property AssetId As Long
        Property ClientId As Integer
        Property UserId As Integer
        Property Status As String
        Property CompletedDate As Date?
    End Class

    Public Class BLInspectionAssets
        Function GetInspectionAssetsbyScheduleId(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, scheduleId As Integer) As List(Of InspectionAssets)
            ' languageId, verticalId and userId are not used. Rows are filtered by schedule and
            ' client and ordered by their id.
            Return DataHelper.Query(Of InspectionAssets)("SELECT * FROM InspectionAssets WHERE ScheduleId = ? AND ClientId = ? ORDER BY InspectionAssetsId", scheduleId, clientId)
        End Function

        ''' An asset is in an inspection once; 0 for a second time or a schedule no row has.
        Function SaveInspectionAsset(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, loData As InspectionAssets) As Long
            ' The duplicate check excludes the row's own id, so re-saving an existing link passes.
            ' A missing schedule, or the same asset again, returns 0 before anything is written.
            If DataHelper.Scalar("SELECT count(*) FROM Schedule WHERE scheduleId = ?", loData.ScheduleId) = 0 OrElse
               DataHelper.Scalar("SELECT count(*) FROM InspectionAssets WHERE ScheduleId = ? AND AssetId = ? AND InspectionAssetsId <> ?", loData.ScheduleId, loData.AssetId, loData.InspectionAssetsId) > 0 Then Return 0
            ' Client and user always come from the arguments, overriding whatever loData carried.
            loData.ClientId = clientId
            loData.UserId = userId
            ' A given status is kept; Pending only fills a null one.
            loData.Status = If(loData.Status, "Pending")
            Return DataHelper.Save("InspectionAssets", loData)
        End Function
    End Class
End Namespace
