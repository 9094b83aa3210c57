Namespace TELTATRA.Business
    ''' <summary>
    ''' A seal applied to an asset master, with its number and apply date.
    ''' </summary>
    Public Class AssetSeals
        Property ID As Integer
        Property AssetMasterId As Long
        Property SealsId As Long
        Property SealNumber As String
        Property ApplyDate As Date?
    End Class
End Namespace
