Namespace TELTATRA.Business
    ''' A completed inspection with its start, its technician's licence expiry and his equipment's last check.
    Public Class BLChecklistStatisticalReport
        Property scheduleId As Long
        Property scheduleCode As String
        Property checklistName As String
        Property startTime As Date?
        Property LicenseExpiryDate As Date?
        Property EquipmentDate As Date?

        ''' The column's date lies between the next two values, unless the first is the empty date.
        Private Shared Function Within(column As String) As String
            ' Each call adds three placeholders: the first is compared with '0001-01-01', the
            ' default value of a Date, and the next two are the bounds, so callers pass each
            ' from-date twice and then the to-date. In SQLite a NULL date fails BETWEEN, so once a
            ' range is set, rows lacking that date drop out.
            Return " AND (date(?) IS '0001-01-01' OR date(" & column & ") BETWEEN date(?) AND date(?))"
        End Function

        Function GetPagingChecklistStasticalReport(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, inspectionFromDate As DateTime, inspectionToDate As DateTime, filterInspectionStart As Date, filterInspectionEnd As Date,
                                                   filterInspectorLicenseFrom As Date, filterInspectorLicenseTo As Date, filterEquipmentFrom As Date, filterEquipmentTo As Date) As List(Of BLChecklistStatisticalReport)
            ' The inner query gives completed schedules with their checklist name, the inspector's
            ' latest licence expiry and his latest equipment history date. The search text is
            ' matched against checklist name and schedule code joined together, and the
            ' schedule-date range is applied in every case. The arguments follow the placeholders:
            ' the search text, the inspection from and to dates, then one triple for each Within.
            Return DataHelper.Page(Of BLChecklistStatisticalReport)("SELECT * FROM (SELECT v.*, checklistName, (SELECT max(ExpiryDate) FROM LicenseInfo WHERE UserId = inspectorId) AS LicenseExpiryDate, (SELECT max(HistoryDate) FROM EquipmentHistory JOIN UserEquipments u USING (EquipmentId) WHERE u.UserId = inspectorId) AS EquipmentDate " &
                "FROM ScheduleView v LEFT JOIN Checklist USING (checklistId) WHERE status = 'Completed') WHERE ifnull(checklistName, '') || ifnull(scheduleCode, '') LIKE ? AND date(scheduleDate) BETWEEN date(?) AND date(?)" & Within("startTime") & Within("LicenseExpiryDate") & Within("EquipmentDate"),
                pageIndex, pageSize, recordCount, "scheduleDate", DataHelper.Contains(filterContition), inspectionFromDate, inspectionToDate, filterInspectionStart, filterInspectionStart, filterInspectionEnd, filterInspectorLicenseFrom, filterInspectorLicenseFrom, filterInspectorLicenseTo,
                filterEquipmentFrom, filterEquipmentFrom, filterEquipmentTo)
        End Function
    End Class
End Namespace
