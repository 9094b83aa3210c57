Namespace TELTATRA.Business
    ''' A value of a cascading list (table CascadingDropdown): it shows under the value ParentID of the level above (0: top level).
    Public Class CascadingDropdown
        Property ID As Long
        Property CascadingMasterID As Integer
        Property ParentID As Long
        Property Description As String
    End Class
End Namespace
