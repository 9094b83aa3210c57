Namespace PI.Entity
    ''' A lookup item of table Lookup (TaskManager's statuses: SubDescription the code, Description the text).
    Public Class Lookup
        Property Id As Long
        Property Name As String

        Public Enum LookupTypes
            TaskManagerStatus = 1
        End Enum

        Property LookupType As Integer
        Property ClientId As Integer
        Property VerticalId As Integer
        Property LanguageId As Integer
        Property Description As String
        Property SubDescription As String

        Property IsActive As Integer
    End Class
End Namespace
