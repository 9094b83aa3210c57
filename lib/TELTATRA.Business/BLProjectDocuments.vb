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
        Shared Function GetAllProjectDocuments(projectDocumentId As Integer?, pProjectId As Integer) As List(Of BLProjectDocuments)
            Return Rows("ProjectId = ? AND ? IN (0, ProjectDocumentsId)", pProjectId, If(projectDocumentId, 0))
        End Function

        Shared Function GetProjectDocumentForLevel(projectDocumentId As Integer, pProjectId As Integer) As List(Of BLProjectDocuments)
            Return Rows("ProjectId = ? AND ParentId = ?", pProjectId, projectDocumentId)
        End Function

        Shared Function GetAllProjectDocumentsByProjectObjectId(projectObjectId As Integer?, pProjectId As Integer, establishmentId As Long) As List(Of BLProjectDocuments)
            Return Rows("ProjectId = ? AND ProjectDocumentsId IN (SELECT ProjectDocumentsId FROM ProjectObjectDocuments WHERE ProjectObjectId IN (?, ?))", pProjectId, projectObjectId, establishmentId)
        End Function

        Shared Function GetValueForLoadingTreeview(projectDocumentId As Integer, pProjectId As Integer) As List(Of BLProjectObjectDocuments)
            Return DataHelper.Query(Of BLProjectObjectDocuments)("SELECT d.*, establishmentName FROM ProjectObjectDocuments d JOIN Establishment ON establishmentId = ProjectObjectId WHERE ProjectDocumentsId = ? AND entityId = ?", projectDocumentId, pProjectId)
        End Function

        Shared Function InsertAllProjectDocument(document As BLProjectDocuments, objectDocuments As List(Of BLProjectObjectDocuments)) As String
            Dim messageKey = ""
            InsertAllProjectDocumentData(document, objectDocuments, messageKey)
            Return messageKey
        End Function

        ''' The name is unique in its folder; returns the id.
        Shared Function InsertAllProjectDocumentData(document As BLProjectDocuments, objectDocuments As List(Of BLProjectObjectDocuments), ByRef messageKey As String) As String
            Dim documentId = SaveRecord(document, CountOthers(document.ProjectDocumentsId, "ProjectId = ? AND ParentId = ? AND DocumentName = ?", document.ProjectId, document.ParentId, document.DocumentName), messageKey)
            If documentId = 0 Then Return documentId
            For Each objectDocument In objectDocuments
                objectDocument.ProjectDocumentsId = documentId
                DataHelper.Insert("ProjectObjectDocuments", objectDocument)
            Next
            Return documentId
        End Function
    End Class

    Public Class BLProjectObjectDocuments
        Property ProjectObjectDocumentsId As Long
        Property ProjectDocumentsId As Long
        Property ProjectObjectId As Long
        Property establishmentName As String
    End Class
End Namespace
