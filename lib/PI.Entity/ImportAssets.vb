Namespace PI.Entity
    Public Class ImportAssets
        Property ID As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property LanguageId As Integer
        Property FileName As String
        Property SavedFileName As String
        ''' <summary>
        ''' ImportDate is a non-nullable Date; ImportedBy and RecordCount are Integers that read 0
        ''' until set.
        ''' </summary>
        Property ImportDate As Date
        Property ImportedBy As Integer
        Property RecordCount As Integer
    End Class
End Namespace
