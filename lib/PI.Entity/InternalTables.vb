Namespace PI.Entity
    ''' A row of an internal table: the values of a table are the rows under it (ParentId).
    Public Class InternalTables
        Property ID As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property ParentId As Long
        Property Code As String
        Property Description As String
    End Class
End Namespace
