Namespace TELTATRA.Business
    ''' <summary>
    ''' Holds an entity's id, code, name and NIF.
    ''' </summary>
    Public Class EntityLookup
        Property entityId As Long
        Property entityCode As String
        Property entityName As String
        Property NIF As String
    End Class
End Namespace
