Namespace TELTATRA.Business
    ''' A status of a PE (a project's object).
    Public Class BLPEStatus
        Inherits ConfigRecord(Of BLPEStatus)
        Property PEStatusId As Long
        Property Description As String

        Shared Function GetPEStatus() As List(Of BLPEStatus)
            Return Rows("1 ORDER BY PEStatusId")
        End Function
    End Class
End Namespace
