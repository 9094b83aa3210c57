Namespace TELTATRA.Business
    ''' A question of an inspection whose answer its formula (CheckListConfig.ID_PI_FormulaHeader) gives.
    Public Class BLFormulaParameters
        Property ScheduleId As Integer
        Property QuestionId As Long
    End Class
End Namespace
