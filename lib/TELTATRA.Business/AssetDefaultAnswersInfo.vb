Namespace TELTATRA.Business
    ''' <summary>
    ''' For an inspection asset: its question and answer counts and a validity flag.
    ''' </summary>
    Public Class AssetDefaultAnswersInfo
        Property InspectionAssetsId As Long
        Property AssetId As Long
        Property QuestionCount As Integer
        Property AnsweredCount As Integer
        Property IsValid As Boolean
    End Class
End Namespace
