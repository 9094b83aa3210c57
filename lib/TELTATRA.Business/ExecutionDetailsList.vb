Namespace TELTATRA.Business
    ''' An answer (row of ChecklistExecutionDetails) named in a list; IsDeleted once removed.
    Public Class ExecutionDetailsList
        Property ExecutionDetailsId As Long
        Property IsDeleted As Boolean

        Property ScheduleId As Integer
        Property AnswerId As Long
        Property ExecutionId As Long
        Property Observations As String
        Property dbLongitude As String
        Property dbLatitude As String
        ''' <summary>
        ''' Being nullable, these can stay unset, which is distinct from False or 0.
        ''' </summary>
        Property IsDisagree As Boolean?
        Property Scale As Decimal?
        Property NumericStepper As Boolean?
        ''' <summary>
        ''' The repeat ids are strings, and their orders are nullable integers.
        ''' </summary>
        Property RepeatQuestionId As String
        Property RepeatOrder As Integer?
        Property AlternateText As String
        Property ID_InternalTable As Long?
        Property FreeText As String
        Property RepeatLevelId As String
        Property RepeatLevelOrder As Integer?
        ''' <summary>
        ''' Carries a formula result and a task object alongside the answer's plain values.
        ''' </summary>
        Property FormulaResultData As FormulaResultHeader
        Property objTask As Global.TaskManager.Task
    End Class
End Namespace
