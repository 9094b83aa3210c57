Namespace TELTATRA.Business
    Public Class BLValidityDateSetting
        Function GetAllValiditySetting(checklistId As Integer) As List(Of PI.Entity.ValidityDateSetting)
            Return DataHelper.Query(Of PI.Entity.ValidityDateSetting)("SELECT * FROM ValidityDateSetting WHERE ChecklistId = ?", checklistId)
        End Function

        ''' Checklist 0, result "": the inspection's. ValidityDate: its date plus the interval.
        Function GetValiditySettingbySchedule(scheduleId As Integer, checklistId As Integer, inspectionResult As String) As PI.Entity.ValidityDateSetting
            ' The join on scheduleId = ? picks the given schedule; nullif turns checklist 0 or
            ' result "" into null so ifnull falls back to the schedule's own value; interval type
            ' D gives days, M months and anything else years, so interval 6 of type M adds "+6
            ' months".
            Return DataHelper.QueryFirst(Of PI.Entity.ValidityDateSetting)("SELECT v.*, date(scheduleDate, '+' || ValidityInterval || CASE ValidityIntervalType WHEN 'D' THEN ' days' WHEN 'M' THEN ' months' ELSE ' years' END) AS ValidityDate " &
                "FROM ValidityDateSetting v JOIN Schedule s ON scheduleId = ? WHERE v.ChecklistId = ifnull(nullif(?, 0), s.checklistId) AND v.InspectionResult = ifnull(nullif(?, ''), s.InspectionResult)", scheduleId, checklistId, inspectionResult)
        End Function
    End Class

    Public Class BLObjectValidityDate
        Function GetObjectValidityDateByScheduleID(scheduleId As Integer) As PI.Entity.ObjectValidity
            ' The aliases rename the schedule columns to ObjectValidity's property names;
            ' QueryFirst takes the first matching row.
            Return DataHelper.QueryFirst(Of PI.Entity.ObjectValidity)("SELECT scheduleId, s.clientId, establishmentId AS ID_PI_Establishment, validityDate, startTime, endTime, inspectorId AS Inspector, productId AS ID_CH_tblMastserviceType " &
                "FROM Schedule s JOIN Establishment USING (establishmentId) WHERE scheduleId = ?", scheduleId)
        End Function
    End Class
End Namespace
