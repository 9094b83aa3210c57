Namespace TELTATRA.Business
    Partial Public Class BLCheckListConfig
        ''' As the Lite list, each node with the inspection's answer to it.
        Function GetChecklistConfigurations(checklistId As Integer, scheduleId As Integer, pageSize As Integer, startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)
            Return Answers(GetChecklistConfigurationsLite(checklistId, scheduleId, pageSize, startIndex, recordCount), scheduleId)
        End Function

        ''' The active nodes of the checklist (0: the inspection's), from row startIndex (from 0); recordCount gets them all.
        Function GetChecklistConfigurationsLite(checklistId As Integer, scheduleId As Integer, pageSize As Integer, startIndex As Integer, ByRef recordCount As Long) As List(Of BLCheckListConfig)
            Dim count As Integer
            GetChecklistConfigurationsLite = DataHelper.PageFrom(Of BLCheckListConfig)("SELECT * FROM CheckListConfig WHERE ID_PI_Checklist = coalesce(nullif(?, 0), (SELECT checklistId FROM Schedule WHERE scheduleId = ?)) AND IsActive ORDER BY ParentId, SortOrder, ID",
                startIndex, pageSize, count, Nothing, checklistId, scheduleId)
            recordCount = count
        End Function
    End Class
End Namespace
