Namespace PI.Business
    ''' The additional signatures configured per product (ServiceTypeId), each with a code unique within the product.
    Public Class BLPI_CheckListAdditonalSignature
        Inherits TELTATRA.Business.IdRecord(Of PI.Entity.PI_CheckListAdditonalSignature)

        ''' <summary>
        ''' Stamps the caller's userId on the signature before Save, so every insert or update
        ''' records who made it; the Long returned is whatever Save gives back.
        ''' </summary>
        Function InsertOrUpdateAdditionalSignature(signature As PI.Entity.PI_CheckListAdditonalSignature, userId As Long) As Long
            signature.UserId = userId
            Return Save(signature)
        End Function

        Function GetAdditonalSignatures(userId As Integer, serviceTypeId As Integer, executionId As Long, activityExecutionId As Long) As List(Of PI.Entity.PI_CheckListAdditonalSignature)
            ' Returns the signatures of the one checklist execution, in ID order; only executionId
            ' filters the rows.
            Return Rows("ID_PI_ChecklistExecution = ? ORDER BY ID", executionId)
        End Function

        Function GetAdditionalSignatureList(serviceTypeId As Integer, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.PI_CheckListAdditonalSignature)
            Dim count As Integer
            ' Where jtSorting is Nothing the page is ordered by Code, while an empty string is
            ' passed through as is. The count filled through PageFrom is then copied into the Long
            ' recordCount.
            GetAdditionalSignatureList = DataHelper.PageFrom(Of PI.Entity.PI_CheckListAdditonalSignature)("SELECT * FROM PI_CheckListAdditonalSignature WHERE ServiceTypeId = ?", jtStartIndex, jtPageSize, count, If(jtSorting, "Code"), serviceTypeId)
            recordCount = count
        End Function

        Function GetAdditionalSignature(id As Long, serviceTypeId As Integer) As PI.Entity.PI_CheckListAdditonalSignature
            ' Both id and product must match, so an id from another product yields Nothing.
            Return Rows("ID = ? AND ServiceTypeId = ?", id, serviceTypeId).FirstOrDefault()
        End Function

        ''' True, and errorMessage "RecordAlreadyExists", where another signature of the product has the code.
        Function CheckForDuplicate(id As Long, code As String, serviceTypeId As Integer, ByRef errorMessage As String) As Boolean
            ' The record's own id is excluded so an edit keeps its own code: for id 5 with code
            ' "A", row 5 is skipped, while row 7 with "A" in the same product makes this True.
            CheckForDuplicate = Rows("ID <> ? AND Code = ? AND ServiceTypeId = ?", id, code, serviceTypeId).Any()
            ' errorMessage is left untouched when no duplicate is found.
            If CheckForDuplicate Then errorMessage = "RecordAlreadyExists"
        End Function
    End Class
End Namespace
