Namespace TELTATRA.Business
    Public Class BLDesignation
        Inherits ConfigRecord(Of BLDesignation)
        Property DesignationId As Long
        Property Description As String

        Function GetAllDesignations() As List(Of BLDesignation)
            Return Rows("1 ORDER BY Description")
        End Function
    End Class
End Namespace
