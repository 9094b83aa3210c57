Namespace TELTATRA.Business
    ''' The name of level LevelID (from 1) of a cascading list (table CascadingLevelDetails).
    Public Class CascadingLevelDetails
        Property ID As Long
        Property CascadingMasterID As Integer
        Property LevelID As Integer
        Property LevelName As String
    End Class
End Namespace
