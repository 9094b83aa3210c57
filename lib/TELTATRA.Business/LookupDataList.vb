Namespace TELTATRA.Business
    ''' An answer (Id, Name) of a question (ParentId, ParentName).
    Public Class LookupDataList
        Property Id As Long
        Property Name As String
        Property ParentId As Long
        Property ParentName As String
    End Class
End Namespace
