Namespace PI.Entity
    ''' A document kept for a project, one of its objects, an object or an entity (table ProjectDocuments).
    Public Class ProjectDocuments
        Property ProjectDocumentsId As Long
        Property ProjectId As Long
        Property ProjectObjectId As Long
        Property ObjectId As Long
        Property EntityId As Long
        Property DocumentName As String
        Property FilePath As String
        Property ClientId As Integer
        Property VerticalId As Integer
        Property LanguageId As Integer
        Property ValidatedBy As Integer?
        Property ValidatedOn As DateTime?
    End Class
End Namespace
