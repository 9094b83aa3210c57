Namespace PI.Entity
    ''' How a task attribute behaves in a workflow activity (TaskWorkFlowDetailsId) at a status.
    Public Class TaskWorkFlowDetailsAttributesStatus
        Property ID As Long
        Property TaskWorkFlowDetailsId As Long
        Property StatusId As Long
        Property AttributeName As String
        Property IsVisible As Boolean
        Property IsMandatory As Boolean
        Property IsEditable As Boolean
    End Class
End Namespace
