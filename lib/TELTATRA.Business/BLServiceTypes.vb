Namespace TELTATRA.Business
    ''' A checklist.
    Public Class BLServiceTypes
        Property checklistId As Long
        Property checklistName As String
        Property TemplateChecklistId As Long
        Property IsUpdateAvailable As Boolean
    End Class
End Namespace
