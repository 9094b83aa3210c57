Namespace TELTATRA.Business
    Public Class DocNoManagerMaster
        Inherits ConfigRecord(Of BLDocNoManager)

        ''' Whether the type has a number sequence this year.
        Function GetDocumentNoExist(documentType As String) As Boolean
            Return Rows("DocumentType = ? AND Year = ?", documentType, Now.Year).Any()
        End Function
    End Class
End Namespace
