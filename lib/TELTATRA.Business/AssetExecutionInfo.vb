Namespace TELTATRA.Business
    ''' <summary>
    ''' An inspection asset's status and how many answers it has.
    ''' </summary>
    Public Class AssetExecutionInfo
        Property InspectionAssetsId As Long
        Property AssetId As Long
        Property Status As String
        Property AnsweredCount As Integer
    End Class
End Namespace
