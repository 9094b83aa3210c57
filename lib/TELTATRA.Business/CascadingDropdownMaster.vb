Namespace TELTATRA.Business
    ''' A cascading list (table CascadingDropdownMaster): its levels are CascadingLevelDetails, its values CascadingDropdown.
    Public Class CascadingDropdownMaster
        Property ID As Integer
        Property Description As String
        Property NumberOfLevels As Integer
    End Class
End Namespace
