Namespace TELTATRA.Business
    Partial Public Class BLServiceTypes
        ''' The template checklists, open to every client.
        Shared Function GetPublicServiceTypes() As List(Of BLServiceTypes)
            Return Checklists("IsTemplate")
        End Function
    End Class
End Namespace
