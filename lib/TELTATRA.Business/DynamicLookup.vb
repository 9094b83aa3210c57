Namespace TELTATRA.Business
    ''' A value a client adds to a lookup list (LookupTypeId) of its own.
    Public Class DynamicLookup
        Property DynamicLookupId As Long
        Property ClientId As Integer
        Property LookupTypeId As Integer
        Property Description As String
    End Class
End Namespace
