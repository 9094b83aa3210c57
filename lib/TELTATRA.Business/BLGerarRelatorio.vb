Namespace TELTATRA.Business
    Public Class BLGerarRelatorio
        Property ProjectId As Long
        Property ProjectName As String
        Property ProjectObjectId As Long
        Property ProjectObjectName As String
        Property ChecklistId As Long
        Property ChecklistName As String
    End Class
End Namespace
