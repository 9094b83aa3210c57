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
    End Class
End Namespace
