Namespace TELTATRA.Business
    Partial Public Class BLCheckListConfig
        Property Execution As BLCheckListExecutionDetails

        ''' The nodes, each with the inspection's answer to it (Nothing: none).
        Private Function Answers(nodes As List(Of BLCheckListConfig), sched As Integer) As List(Of BLCheckListConfig)
            nodes.ForEach(Sub(n) n.Execution = BLCheckListExecutionDetails.GetExecutionDetailsdata(n.ID, 0, 0, 0, sched, 0, 0).FirstOrDefault())
            Return nodes
        End Function

        Function GetConfiqurationInitialSetWithExecutionSet(list As Long, parent As Long, sched As Integer) As List(Of BLCheckListConfig)
            Return Answers(GetAllChildsForParent(parent).FindAll(Function(n) n.ID_PI_Checklist = list), sched)
        End Function

        ''' The level the parent is on, going back up.
        Function GetConfiqurationParentSetWithExecutionSet(list As Long, parent As Long, sched As Integer) As List(Of BLCheckListConfig)
            Return Answers(GetConfiqurationParentSet(parent, list), sched)
        End Function

        Function GetConfiqurationCurrentSetWithExecution(id As Long, sched As Integer) As List(Of BLCheckListConfig)
            Return GetConfiqurationParentSetWithExecutionSet(If(GetChecklistConfigurationData(id)?.ID_PI_Checklist, 0), id, sched)
        End Function
    End Class
End Namespace
