Namespace TELTATRA.Business
    ''' A project (Entity row) as the app holds it.
    Public Class ProjectDetails
        Property entityId As Long
        Property clientId As Long
        Property entityCode As String
        Property entityName As String
        Property NIF As String
        Property address As String
        Property email As String
        Property createdBy As Long
    End Class
End Namespace
