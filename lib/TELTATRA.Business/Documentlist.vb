Namespace TELTATRA.Business
    ''' <summary>
    ''' Wraps the documents list in a single object.
    ''' </summary>
    Public Class Documentlist
        Property Documents As List(Of BLDocumentsList)
    End Class
End Namespace
