Namespace TELTATRA.Business
    Partial Public Class BLDocNoManager
        ''' Whether the document type has a number sequence for this year.
        Shared Function GetDocumentNoExist(documentType As String) As Boolean
            Return Rows("DocumentType = ? AND Year = ?", documentType, BaseBusiness.GetCurrentDateTime().Year).Any()
        End Function
    End Class
End Namespace
