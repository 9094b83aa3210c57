Namespace TELTATRA.Business
    ''' A project's document, in a tree by ParentId (0 at the top), linked to objects.
    Public Class BLProjectDocuments
        Inherits ConfigRecord(Of BLProjectDocuments)
        Property ProjectDocumentsId As Long
        Property ProjectId As Long
        Property ParentId As Long
        Property DocumentName As String
        Property FilePath As String

        ''' All, or the one given (not 0).
        Shared Function GetAllProjectDocuments(id As Integer?, project As Integer) As List(Of BLProjectDocuments)
            Return Rows("ProjectId = ? AND ? IN (0, ProjectDocumentsId)", project, If(id, 0))
        End Function

        Shared Function GetProjectDocumentForLevel(id As Integer, project As Integer) As List(Of BLProjectDocuments)
            Return Rows("ProjectId = ? AND ParentId = ?", project, id)
        End Function

        Shared Function GetAllProjectDocumentsByProjectObjectId(id As Integer?, project As Integer, establishment As Long) As List(Of BLProjectDocuments)
            Return Rows("ProjectId = ? AND ProjectDocumentsId IN (SELECT ProjectDocumentsId FROM ProjectObjectDocuments WHERE ProjectObjectId IN (?, ?))", project, id, establishment)
        End Function

        Shared Function GetValueForLoadingTreeview(id As Integer, project As Integer) As List(Of BLProjectObjectDocuments)
            Return DataHelper.Query(Of BLProjectObjectDocuments)("SELECT d.*, establishmentName FROM ProjectObjectDocuments d JOIN Establishment ON establishmentId = ProjectObjectId WHERE ProjectDocumentsId = ? AND entityId = ?", id, project)
        End Function

        Shared Function InsertAllProjectDocument(d As BLProjectDocuments, links As List(Of BLProjectObjectDocuments)) As String
            Dim key = ""
            InsertAllProjectDocumentData(d, links, key)
            Return key
        End Function

        ''' The name is unique in its folder; returns the id.
        Shared Function InsertAllProjectDocumentData(d As BLProjectDocuments, links As List(Of BLProjectObjectDocuments), ByRef messageKey As String) As String
            Dim id = SaveRecord(d, CountOthers(d.ProjectDocumentsId, "ProjectId = ? AND ParentId = ? AND DocumentName = ?", d.ProjectId, d.ParentId, d.DocumentName), messageKey)
            If id = 0 Then Return id
            For Each l In links
                l.ProjectDocumentsId = id
                DataHelper.Insert("ProjectObjectDocuments", l)
            Next
            Return id
        End Function
    End Class

    Public Class BLProjectObjectDocuments
        Property ProjectObjectDocumentsId As Long
        Property ProjectDocumentsId As Long
        Property ProjectObjectId As Long
        Property establishmentName As String
    End Class
End Namespace
