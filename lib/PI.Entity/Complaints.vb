Namespace PI.Entity
    Public Class Complaints
        Property ID As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property LanguageId As Integer
        Property SubjectId As Long
        Property Name As String
        Property Email As String
        Property Message As String
        ''' <summary>
        ''' ShowIn is a String here, while Designation declares a ShowInTypes enum numbered 1 to 3;
        ''' this class converts nothing.
        ''' </summary>
        Property ShowIn As String
        ''' <summary>
        ''' CreatedDate is a non-nullable Date, so it reads Date.MinValue until set.
        ''' </summary>
        Property CreatedDate As Date
    End Class
End Namespace
