Namespace TELTATRA.Business
    Partial Public Class BLCheckListExecution
        ''' Nothing where the project (0: any) has no such inspection.
        Function GetInspectionBlockedInforamtion(inspectorId As Integer, scheduleId As Integer, projectId As Integer) As InspectionBlockedInforamtion
            Return DataHelper.QueryFirst(Of InspectionBlockedInforamtion)("SELECT b.*, BlockedBy <> 0 AS IsBlocked, ifnull(EmployeeName, UserName) AS BlockedByName FROM (SELECT scheduleId, CASE WHEN ifnull(LockedBy, 0) NOT IN (0, ?) THEN LockedBy " &
                "WHEN IsDownloaded AND ifnull(DownloadedBy, 0) NOT IN (0, ?) THEN DownloadedBy ELSE 0 END AS BlockedBy FROM ScheduleView WHERE scheduleId = ? AND ? IN (0, entityId)) b LEFT JOIN Users ON UserId = BlockedBy", inspectorId, inspectorId, scheduleId, projectId)
        End Function
    End Class
End Namespace
