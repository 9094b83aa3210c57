Namespace PI.Entity
    ''' A lookup item of table Lookup (TaskManager's statuses: SubDescription the code, Description the text).
    Partial Public Class Lookup
        Public Enum LookupTypes
            TaskManagerStatus = 1
        End Enum

        Property LookupType As Integer
        Property ClientId As Integer
        Property VerticalId As Integer
        Property LanguageId As Integer
        Property Description As String
        Property SubDescription As String
    End Class
End Namespace
