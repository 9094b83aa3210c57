Namespace TELTATRA.Business
    Public Class BLClassification
        Inherits ConfigRecord(Of BLClassification)
        Property ClassificationId As Long
        Property Description As String

        Function GetClassificationList() As List(Of BLClassification)
            ' '1' holds for every row, so this returns all classifications, ordered by
            ' description.
            Return Rows("1 ORDER BY Description")
        End Function
    End Class
End Namespace
