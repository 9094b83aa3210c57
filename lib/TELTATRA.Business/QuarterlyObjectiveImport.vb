Namespace TELTATRA.Business
    ''' <summary>
    ''' One import's header: the file, when it was imported, the client, the vertical and a Status
    ''' text; detail rows point back to it by QuarterlyObjectiveImportId.
    ''' </summary>
    Public Class QuarterlyObjectiveImport
        Property QuarterlyObjectiveImportId As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property FileName As String
        Property ImportDate As Date
        Property Status As String
    End Class
End Namespace
