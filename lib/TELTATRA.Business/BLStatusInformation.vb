Namespace TELTATRA.Business
    Public Class BLStatusInformation
        Function GetStatusInformation(intID As Integer) As String
            ' Returns the status description for that id; the Object from Scalar is converted to
            ' String on return.
            Return DataHelper.Scalar("SELECT Description FROM AgendamentorStatus WHERE AgendamentorStatusId = ?", intID)
        End Function
    End Class
End Namespace
