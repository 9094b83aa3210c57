Namespace TELTATRA.Business
    Public Class BLCED_Signatures
        Property dbID As Long
        Property dbID_PI_ChecklistExecution As Long
        Property dbImageType As String
        Property dbSignFileName As String
        Property dbName As String
        Property dbActivityExecutionId As Long?
        Property dbUserId As Integer

        ''' Replaces the execution's signature of the same type; returns its id.
        Function SaveOrUpdateData(signature As BLCED_Signatures, userId As Integer) As Long
            signature.dbID = Convert.ToInt64(DataHelper.Scalar("SELECT dbID FROM CED_Signatures WHERE dbID_PI_ChecklistExecution = ? AND dbImageType = ?", signature.dbID_PI_ChecklistExecution, signature.dbImageType))
            signature.dbUserId = userId
            Return DataHelper.Save("CED_Signatures", signature)
        End Function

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
