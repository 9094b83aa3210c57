Namespace PI.Business
    Public Class BLPI_CheckListAdditonalSignature
        Inherits TELTATRA.Business.IdRecord(Of PI.Entity.PI_CheckListAdditonalSignature)

        Function InsertOrUpdateAdditionalSignature(o As PI.Entity.PI_CheckListAdditonalSignature, user As Long) As Long
            o.UserId = user
            Return Save(o)
        End Function
    End Class
End Namespace
