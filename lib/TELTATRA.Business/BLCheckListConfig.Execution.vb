Namespace TELTATRA.Business
    Partial Public Class BLCheckListConfig
        ''' <summary>
        ''' Set by Answers rather than loaded from the CheckListConfig row.
        ''' </summary>
        Property Execution As BLCheckListExecutionDetails

        ''' The nodes, each with the inspection's answer to it (Nothing: none).
        Private Function Answers(nodes As List(Of BLCheckListConfig), scheduleId As Integer) As List(Of BLCheckListConfig)
            ' Runs one query per node, passing the node id and scheduleId with the other filters
            ' at 0, and keeps only the first detail. The list is changed in place and returned as
            ' is.
            nodes.ForEach(Sub(n) n.Execution = BLCheckListExecutionDetails.GetExecutionDetailsdata(n.ID, 0, 0, 0, scheduleId, 0, 0).FirstOrDefault())
            Return nodes
        End Function

        Function GetConfiqurationInitialSetWithExecutionSet(checklistId As Long, parent As Long, scheduleId As Integer) As List(Of BLCheckListConfig)
            ' The parent's children are read from every checklist, then narrowed to checklistId in
            ' memory.
            Return Answers(GetAllChildsForParent(parent).FindAll(Function(n) n.ID_PI_Checklist = checklistId), scheduleId)
        End Function

        ''' The level the parent is on, going back up.
        Function GetConfiqurationParentSetWithExecutionSet(checklistId As Long, parent As Long, scheduleId As Integer) As List(Of BLCheckListConfig)
            Return Answers(GetConfiqurationParentSet(parent, checklistId), scheduleId)
        End Function

        Function GetConfiqurationCurrentSetWithExecution(currentId As Long, scheduleId As Integer) As List(Of BLCheckListConfig)
            ' Takes the checklist from the current node itself. An unknown currentId gives 0
            ' through ?. and If, and that 0 is passed to the sibling query.
            Return GetConfiqurationParentSetWithExecutionSet(If(GetChecklistConfigurationData(currentId)?.ID_PI_Checklist, 0), currentId, scheduleId)
        End Function
    End Class
End Namespace
