Namespace PI.Entity
    Public Class CriticalCombinations
        Property ID As Long
        Property ClientId As Integer
        Property VerticalId As Long
        Property Description As String
    End Class

    ''' A question answered with a result type.
    Public Class CriticalCombinationsDetails
        Property ID As Long
        ''' <summary>
        ''' CriticalCombinationsId has the Long type of CriticalCombinations.ID, and
        ''' ChecklistConfigId has the Long type of ChecklistConfiguration.ID.
        ''' </summary>
        Property CriticalCombinationsId As Long
        Property ChecklistConfigId As Long
        ''' <summary>
        ''' ResultTypeId is a Long, the type of ChecklistResultType.ID.
        ''' </summary>
        Property ResultTypeId As Long
        Property Description As String
    End Class

    Public Class ChecklistResultType
        Property ID As Long
        ''' <summary>
        ''' ServiceTypeId is an Integer while ID is a Long.
        ''' </summary>
        Property ServiceTypeId As Integer
        Property Description As String
    End Class

    Public Class BookmarkMaster
        ''' <summary>
        ''' BookMarkId is a Long, while ChecklistConfiguration keeps its BookMark as a String;
        ''' nothing converts between the two.
        ''' </summary>
        Property BookMarkId As Long
        Property ClientId As Integer
        Property Description As String
    End Class
End Namespace
