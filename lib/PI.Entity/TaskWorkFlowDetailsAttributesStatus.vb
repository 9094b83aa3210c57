Namespace PI.Entity
    ''' How an attribute shows at a workflow step in a status, for a task and user (0: every one).
    Public Class TaskWorkFlowDetailsAttributesStatus
        Property ID As Long
        Property TaskWorkFlowDetailsId As Long
        Property StatusId As Long
        Property TaskId As Long
        Property UserId As Long
        Property AttributeName As String
        Property IsVisible As Boolean
        Property IsEditable As Boolean
        Property IsMandatory As Boolean
    End Class
End Namespace
