Namespace TELTATRA.Business
    ''' A project's activity execution with its layout drawings and bill of materials; a clone names its execution in ParentExecutionId.
    Public Class LayoutActivity
        Inherits PI.Entity.BPMActivitiesExecution
        Property LayoutImage As String
        Property OutputLayoutImage As String
        Property LayoutImageURL As String
        Property ParentExecutionId As Long
        Property BOMFile As String
    End Class
End Namespace
