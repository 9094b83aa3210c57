Namespace TELTATRA.Business
    Public Class DocNoManagerMaster
        Inherits ConfigRecord(Of BLDocNoManager)

        ''' Whether the type has a number sequence this year.
        Function GetDocumentNoExist(docType As String) As Boolean
            Return Rows("DocumentType = ? AND Year = ?", docType, Now.Year).Any()
        End Function
    End Class
End Namespace
