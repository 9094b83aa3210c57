Namespace TELTATRA.Business
    ''' A document attached to a checklist question, keyed by a Guid.
    Public Class BLDocumentManagement
        ''' <summary>
        ''' Generated by InsertDocumentManagement with Guid.NewGuid, not by the database.
        ''' </summary>
        Property DocumentId As Guid
        Property CheckListConfigID As Long
        Property DocumentName As String
        Property DocumentPath As String
        Property CreatedDate As Date?

        Function GetDocumentManagementPagingData(checkListConfigId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLDocumentManagement)
            ' Only the question's documents whose name matches the filter, ordered by
            ' DocumentName; Page sets recordCount.
            Return DataHelper.Page(Of BLDocumentManagement)("SELECT * FROM DocumentManagement WHERE CheckListConfigID = ? AND DocumentName LIKE ?", pageIndex, pageSize, recordCount, "DocumentName", checkListConfigId, DataHelper.Contains(filterContition))
        End Function

        ''' Guid.Empty where the question has a document of that name already.
        Function InsertDocumentManagement(pDocuments As BLDocumentManagement) As Guid
            ' Names are unique per question only; the same name under another question is allowed.
            If DataHelper.Scalar("SELECT count(*) FROM DocumentManagement WHERE CheckListConfigID = ? AND DocumentName = ?", pDocuments.CheckListConfigID, pDocuments.DocumentName) > 0 Then Return Guid.Empty
            ' Id and creation time are set on the caller's object, so after the call it carries
            ' the stored values.
            pDocuments.DocumentId = Guid.NewGuid()
            pDocuments.CreatedDate = BaseBusiness.GetCurrentDateTime()
            DataHelper.Insert("DocumentManagement", pDocuments)
            Return pDocuments.DocumentId
        End Function

        Function DeleteDocumentManagenment(documentId As Guid) As Boolean
            ' True when a document with that Guid was deleted.
            Return DataHelper.Execute("DELETE FROM DocumentManagement WHERE DocumentId = ?", documentId) > 0
        End Function

        Function GetDocumentByConfigurationId(checklistConfigurationId As Long) As List(Of BLDocumentManagement)
            ' All the question's documents, unpaged, in name order.
            Return DataHelper.Query(Of BLDocumentManagement)("SELECT * FROM DocumentManagement WHERE CheckListConfigID = ? ORDER BY DocumentName", checklistConfigurationId)
        End Function
    End Class
End Namespace
