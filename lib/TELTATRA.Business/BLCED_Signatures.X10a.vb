Namespace TELTATRA.Business
    Partial Public Class BLCED_Signatures
        ''' The execution's signatures, whoever signed.
        Function GetAllSignatures(technicianId As Integer, checklistExecutionId As Long, checklistExecutionDetId As Long) As List(Of BLCED_Signatures)
            Return DataHelper.Query(Of BLCED_Signatures)("SELECT * FROM CED_Signatures WHERE dbID_PI_ChecklistExecution = ? ORDER BY dbID", checklistExecutionId)
        End Function

        ''' Each replaces its execution's signature of the same type; True when every one was saved.
        Function SaveAllSignatures(technicianId As Integer, signatures As List(Of BLCED_Signatures)) As Boolean
            Return signatures.Where(Function(signature) SaveOrUpdateData(signature, technicianId) > 0).Count() = signatures.Count
        End Function
    End Class
End Namespace
