Namespace PI.Business
    Partial Public Class BLObject
        ''' The object's type (its objectTypeId); Nothing for an unknown object.
        Function GetObjectTypebyId(establishmentId As Integer) As String
            Return DataHelper.Scalar("SELECT objectTypeId FROM Establishment WHERE establishmentId = ?", establishmentId)?.ToString()
        End Function
    End Class
End Namespace
