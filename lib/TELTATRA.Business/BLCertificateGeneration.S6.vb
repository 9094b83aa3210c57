Namespace TELTATRA.Business
    Partial Public Class BLCertificateGeneration
        ''' certificateStatus 0: any.
        Function GetChecklistExecutionList(technicianId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, inspectionFromDate As Date, inspectionToDate As Date, certificateStatus As Integer, inspectionResult As String, sentEmailStatus As Boolean,
                                           printedStatus As Boolean, selectStatus As String, productId As Integer, requerentNameFilter As String, addressFilter As String, approvedDateFilter As Date?, lastMailedDateFilter As Date?, lastPrintedDateFilter As Date?, delegationAddressId As Integer, entityTypes As EntityTypes) As List(Of BLCertificateGeneration)
            Return GetCertificateGenerationList(technicianId, pageIndex, pageSize, recordCount, filterContition, inspectionFromDate, inspectionToDate, If(certificateStatus = 0, "", certificateStatus & ""), inspectionResult, sentEmailStatus, printedStatus, selectStatus, productId,
                                                requerentNameFilter, addressFilter, approvedDateFilter, lastMailedDateFilter, lastPrintedDateFilter, delegationAddressId, "", 0)
        End Function

        Private Const OfExecution = " FROM Schedule JOIN ChecklistExecution x ON x.ID_CH_tblAgendamentor = scheduleId JOIN Establishment o USING (establishmentId) LEFT JOIN Entity e ON e.entityId = o.entityId WHERE x.ID = ?"

        ''' The object's e-mail, else its project's.
        Function GetRecipentEmailId(checkListExecutionId As Long) As String
            Return DataHelper.Scalar("SELECT coalesce(nullif(o.email, ''), e.email)" & OfExecution, checkListExecutionId)
        End Function

        Function CertificateShareToCustomer(loginUserId As Integer, executionId As Long, isAllowToShareCertificate As Boolean) As Boolean
            Dim scheduleId = DataHelper.Scalar("SELECT scheduleId" & OfExecution, executionId)
            Return DataHelper.Execute("UPDATE Schedule SET IsAllowToShareCertificate = ?, UpdatedBy = ? WHERE scheduleId = ?", isAllowToShareCertificate, loginUserId, scheduleId) > 0 AndAlso BLCertificates.AddHistory(scheduleId, loginUserId, If(isAllowToShareCertificate, "Shared", "Unshared"))
        End Function
    End Class
End Namespace
