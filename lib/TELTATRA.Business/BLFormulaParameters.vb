Namespace TELTATRA.Business
    ''' A question answered by its formula (CheckListConfig.ID_PI_FormulaHeader) in an inspection.
    Public Class BLFormulaParameters
        Property QuestionId As Long
        Property ScheduleId As Integer
    End Class
End Namespace
