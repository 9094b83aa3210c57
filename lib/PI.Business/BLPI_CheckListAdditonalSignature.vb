Namespace PI.Business
    Public Class BLPI_CheckListAdditonalSignature
        Inherits TELTATRA.Business.IdRecord(Of PI.Entity.PI_CheckListAdditonalSignature)

        Function InsertOrUpdateAdditionalSignature(signature As PI.Entity.PI_CheckListAdditonalSignature, userId As Long) As Long
            signature.UserId = userId
            Return Save(signature)
        End Function
    End Class
End Namespace
