Namespace TELTATRA.Business
    ''' <summary>
    ''' Lower-case names such as checklistId and checklistName match the column names used in the
    ''' queries.
    ''' </summary>
    Public Class Checklist
        Property checklistId As Long
        Property clientId As Integer
        Property checklistName As String
        Property TemplateChecklistId As Long
        Property IsTemplate As Boolean
    End Class
End Namespace
