Namespace PI.Entity
    ''' A store and the name (synonym) it has in the files of a file type.
    Public Class Store
        Property StoreId As Long
        Property FileTypeId As Long
        Property StoreName As String
        Property ImportName As String
    End Class
End Namespace
