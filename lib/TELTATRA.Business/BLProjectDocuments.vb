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
            ' If turns a null projectDocumentId into 0, the wildcard. Example: (Nothing, 4) gives
            ' every document of project 4; (9, 4) gives only document 9, and only if it belongs to
            ' project 4.
            Return Rows("ProjectId = ? AND ? IN (0, ProjectDocumentsId)", pProjectId, If(projectDocumentId, 0))
        End Function

        Shared Function GetProjectDocumentForLevel(projectDocumentId As Integer, pProjectId As Integer) As List(Of BLProjectDocuments)
            ' One level of the tree: the children of the given document, or the top level when 0
            ' is passed.
            Return Rows("ProjectId = ? AND ParentId = ?", pProjectId, projectDocumentId)
        End Function

        Shared Function GetAllProjectDocumentsByProjectObjectId(projectObjectId As Integer?, pProjectId As Integer, establishmentId As Long) As List(Of BLProjectDocuments)
            ' A document counts when it is linked to either id; a null projectObjectId never
            ' matches in IN, so establishmentId alone then decides.
            Return Rows("ProjectId = ? AND ProjectDocumentsId IN (SELECT ProjectDocumentsId FROM ProjectObjectDocuments WHERE ProjectObjectId IN (?, ?))", pProjectId, projectObjectId, establishmentId)
        End Function

        Shared Function GetValueForLoadingTreeview(projectDocumentId As Integer, pProjectId As Integer) As List(Of BLProjectObjectDocuments)
            ' Each link is joined to Establishment on ProjectObjectId to fill establishmentName;
            ' entityId must equal pProjectId.
            Return DataHelper.Query(Of BLProjectObjectDocuments)("SELECT d.*, establishmentName FROM ProjectObjectDocuments d JOIN Establishment ON establishmentId = ProjectObjectId WHERE ProjectDocumentsId = ? AND entityId = ?", projectDocumentId, pProjectId)
        End Function

        Shared Function InsertAllProjectDocument(document As BLProjectDocuments, objectDocuments As List(Of BLProjectObjectDocuments)) As String
            Dim messageKey = ""
            ' Only the message key is kept; the returned id is dropped.
            InsertAllProjectDocumentData(document, objectDocuments, messageKey)
            Return messageKey
        End Function

        ''' The name is unique in its folder; returns the id.
        Shared Function InsertAllProjectDocumentData(document As BLProjectDocuments, objectDocuments As List(Of BLProjectObjectDocuments), ByRef messageKey As String) As String
            ' A clash is another document of the same project, in the same folder, with the same
            ' name.
            Dim documentId = SaveRecord(document, CountOthers(document.ProjectDocumentsId, "ProjectId = ? AND ParentId = ? AND DocumentName = ?", document.ProjectId, document.ParentId, document.DocumentName), messageKey)
            ' On 0, no links are written; the Long id comes back converted to String.
            If documentId = 0 Then Return documentId
            For Each objectDocument In objectDocuments
                ' Overwrites each link's document id, which changes the caller's list items.
                objectDocument.ProjectDocumentsId = documentId
                ' Insert, not Save, so every call adds link rows; the update path deletes the old
                ' ones first.
                DataHelper.Insert("ProjectObjectDocuments", objectDocument)
            Next
            Return documentId
        End Function

        ''' The documents of a project, project object, object and entity (each where not 0) whose name contains search.
        Function GetProjectDocumentList(projectId As Long, projectObjectId As Long, objectId As Long, entityId As Long, search As String, startIndex As Integer, pageSize As Integer, sorting As String, ByRef recordCount As Long) As List(Of PI.Entity.ProjectDocuments)
            ' Each id of 0 is a wildcard; search matches anywhere in DocumentName.
            Return DataHelper.PageFrom(Of PI.Entity.ProjectDocuments)("SELECT * FROM ProjectDocuments WHERE ? IN (0, ProjectId) AND ? IN (0, ProjectObjectId) AND ? IN (0, ObjectId) AND ? IN (0, EntityId) AND DocumentName LIKE ?", startIndex, pageSize, recordCount, sorting, projectId, projectObjectId, objectId, entityId, DataHelper.Contains(search))
        End Function

        Function GetProjectdocuments(id As Long) As PI.Entity.ProjectDocuments
            Return DataHelper.QueryFirst(Of PI.Entity.ProjectDocuments)("SELECT * FROM ProjectDocuments WHERE ProjectDocumentsId = ?", id)
        End Function

        ''' Adds the document, or updates it when its id is set; returns the id.
        Function SaveProjectDocuments(clientId As Integer, verticalId As Integer, languageId As Integer, document As PI.Entity.ProjectDocuments) As Integer
            ' The caller's client, vertical and language are stamped onto the document, which
            ' changes the object passed in.
            document.ClientId = clientId : document.VerticalId = verticalId : document.LanguageId = languageId
            Return DataHelper.Save("ProjectDocuments", document)
        End Function

        Function DeleteProjectdocuments(id As Long) As Boolean
            ' True when a row was deleted; links in ProjectObjectDocuments remain, unlike in
            ' DeleteProjectDocument.
            Return DataHelper.Execute("DELETE FROM ProjectDocuments WHERE ProjectDocumentsId = ?", id) > 0
        End Function

        Function UpdateDocumentValidation(id As Long, validatedBy As Integer?, validatedOn As DateTime?) As Long
            ' Returns the rows updated; null values write NULL and so clear the validation.
            Return DataHelper.Execute("UPDATE ProjectDocuments SET ValidatedBy = ?, ValidatedOn = ? WHERE ProjectDocumentsId = ?", validatedBy, validatedOn, id)
        End Function

        Shared Function UpdateProjectDocument(document As BLProjectDocuments, objectDocuments As List(Of BLProjectObjectDocuments)) As String
            Dim messageKey = ""
            ' Only the message key is kept.
            UpdateProjectDocumentData(document, objectDocuments, messageKey)
            Return messageKey
        End Function

        ''' Linked to exactly the objects listed; returns the id.
        Shared Function UpdateProjectDocumentData(document As BLProjectDocuments, objectDocuments As List(Of BLProjectObjectDocuments), ByRef messageKey As String) As String
            ' Old links are cleared only when the name check passes, so a rejected update keeps
            ' its links; the same count then runs again in the insert path, which saves the
            ' document and writes the new links.
            If CountOthers(document.ProjectDocumentsId, "ProjectId = ? AND ParentId = ? AND DocumentName = ?", document.ProjectId, document.ParentId, document.DocumentName) = 0 Then DataHelper.Execute("DELETE FROM ProjectObjectDocuments WHERE ProjectDocumentsId = ?", document.ProjectDocumentsId)
            Return InsertAllProjectDocumentData(document, objectDocuments, messageKey)
        End Function

        Shared Function GetProjectDocument(projectDocumentId As Long) As List(Of BLProjectDocuments)
            Return ById(projectDocumentId)
        End Function

        ''' With the documents in it and their links.
        Shared Function DeleteProjectDocument(projectDocumentId As Long) As String
            ' Links are deleted first, while the subquery can still find the documents by id or
            ' parent; only the document and its direct children are reached, not deeper levels.
            DataHelper.Execute("DELETE FROM ProjectObjectDocuments WHERE ProjectDocumentsId IN (SELECT ProjectDocumentsId FROM ProjectDocuments WHERE ? IN (ProjectDocumentsId, ParentId))", projectDocumentId)
            ' Removes the document and every row whose ParentId is its id, and returns
            ' DeleteWhere's result.
            Return DeleteWhere("? IN (ProjectDocumentsId, ParentId)", projectDocumentId)
        End Function

        Shared Function GetProjectObjectDocumentsForReport(pProjectObjectId As Integer) As List(Of BLProjectDocuments)
            ' The documents linked to the object through ProjectObjectDocuments.
            Return Rows("ProjectDocumentsId IN (SELECT ProjectDocumentsId FROM ProjectObjectDocuments WHERE ProjectObjectId = ?)", pProjectObjectId)
        End Function

        Function GetProjectDocumentbyId(projectDocumentId As Long) As List(Of BLProjectDocuments)
            Return GetProjectDocument(projectDocumentId)
        End Function

        ''' The documents of the inspection's project and of its object.
        Function GetAllProjectDocumentsByScheduleID(scheduleId As Integer) As List(Of BLProjectDocuments)
            ' The schedule's ScheduleView row is joined to every document; a document qualifies
            ' when its ProjectId is the schedule's entityId or its ObjectId or ProjectObjectId is
            ' the establishment. The IN keeps each document once even when several conditions
            ' hold.
            Return Rows("ProjectDocumentsId IN (SELECT d.ProjectDocumentsId FROM ProjectDocuments d JOIN ScheduleView v ON v.scheduleId = ? WHERE d.ProjectId = v.entityId OR v.establishmentId IN (d.ObjectId, d.ProjectObjectId)) ORDER BY DocumentName", scheduleId)
        End Function
    End Class

    ''' <summary>
    ''' A link between a document and an object; establishmentName is filled only by the join in
    ''' GetValueForLoadingTreeview.
    ''' </summary>
    Public Class BLProjectObjectDocuments
        Property ProjectObjectDocumentsId As Long
        Property ProjectDocumentsId As Long
        Property ProjectObjectId As Long
        Property establishmentName As String
    End Class
End Namespace
