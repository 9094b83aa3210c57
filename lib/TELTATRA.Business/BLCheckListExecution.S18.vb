Namespace TELTATRA.Business
    Partial Public Class BLCheckListExecution
        ''' The default answers of the inspection's checklist; errorCode 4 where there is no such inspection.
        Function GetDefaultAnswer(scheduleId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef errorCode As String, ByRef recordCount As Long) As List(Of LookupDataList)
            Dim count As Integer
            errorCode = If(DataHelper.Scalar("SELECT 1 FROM Schedule WHERE scheduleId = ?", scheduleId) Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            GetDefaultAnswer = DataHelper.PageFrom(Of LookupDataList)("SELECT a.ID AS Id, a.Description AS Name, q.ID AS ParentId, q.Description AS ParentName FROM CheckListConfig a LEFT JOIN CheckListConfig q ON q.ID = a.ParentId " &
                "WHERE a.IsDefault = 1 AND a.ID_PI_Checklist = (SELECT checklistId FROM Schedule WHERE scheduleId = ?)", jtStartIndex, jtPageSize, count, jtSorting, scheduleId)
            recordCount = count
        End Function

        ''' A clone (an inspection made from another) is opened to be executed; errorCode 4 where the inspection is no clone.
        Function UpdateCloneInspectionStatus(scheduleId As Integer, ByRef errorCode As String) As Boolean
            UpdateCloneInspectionStatus = DataHelper.Execute("UPDATE Schedule SET status = 'Opened' WHERE scheduleId = ? AND parentScheduleId IS NOT NULL", scheduleId) > 0
            errorCode = If(UpdateCloneInspectionStatus, 0, Business.ErrorCode.ErrorType.ObjectNotExists)
        End Function
    End Class
End Namespace
