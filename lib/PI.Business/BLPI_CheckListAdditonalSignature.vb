Namespace PI.Business
    Public Class BLPI_CheckListAdditonalSignature
        Inherits TELTATRA.Business.IdRecord(Of PI.Entity.PI_CheckListAdditonalSignature)

        Function InsertOrUpdateAdditionalSignature(signature As PI.Entity.PI_CheckListAdditonalSignature, userId As Long) As Long
            signature.UserId = userId
            Return Save(signature)
        End Function

        Function GetAdditonalSignatures(userId As Integer, serviceTypeId As Integer, executionId As Long, activityExecutionId As Long) As List(Of PI.Entity.PI_CheckListAdditonalSignature)
            Return Rows("ID_PI_ChecklistExecution = ? ORDER BY ID", executionId)
        End Function
    End Class
End Namespace
