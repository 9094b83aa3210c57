Namespace PI.Business
    Partial Public Class BLObject
        ''' The client's object with that id; Nothing where none.
        Function GetObjectDetails(id As Long, clientId As Integer) As PI.Entity.Establishment
            Return DataHelper.QueryFirst(Of PI.Entity.Establishment)("SELECT * FROM Establishment WHERE establishmentId = ? AND clientId = ?", id, clientId)
        End Function
    End Class
End Namespace
