Namespace TELTATRA.Business
    Public Class BLTag
        Inherits ConfigRecord(Of BLTag)
        Property TagId As Long
        Property Description As String

        Function CheckDuplicationForTag(description As String, TagId As Integer) As Integer
            Return CountOthers(TagId, "Description = ?", description)
        End Function
    End Class
End Namespace
