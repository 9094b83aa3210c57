Namespace TELTATRA.Business
    Public Class BLCertificateGeneration
        Public Enum EntityTypes
            [Object]
        End Enum

        Property ScheduleId As Long
        Property ScheduleCode As String
        Property ScheduleDate As Date?
        Property EstablishmentName As String
        Property RequerentName As String
        Property CertificateStatus As String
        Property InspectionResult As String

        ''' Completed inspections with their certificates; each filter given (not empty, 0, False or Nothing) narrows them.
        Function GetCertificateGenerationList(technicianId As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, inspectionFromDate As Date, inspectionToDate As Date, status As String, result As String, mailed As Boolean, printed As Boolean, selectStatus As String, productId As Integer,
                                              name As String, address As String, approved As Date?, lastMailed As Date?, lastPrinted As Date?, delegationAddressId As Integer, paperOrEmail As String, share As Short) As List(Of BLCertificateGeneration)
            Return DataHelper.Page(Of BLCertificateGeneration)("SELECT v.*, establishmentName, entityName AS RequerentName FROM ScheduleView v LEFT JOIN Establishment o USING (establishmentId) LEFT JOIN Entity e ON e.entityId = v.entityId WHERE status = 'Completed' AND ? IN (0, inspectorId) " &
                "AND ifnull(scheduleCode, '') || ifnull(establishmentName, '') LIKE ? AND date(scheduleDate) BETWEEN date(?) AND date(?) AND ifnull(?, '') IN ('', CertificateStatus) AND ifnull(?, '') IN ('', InspectionResult) AND (LastMailedDate NOT NULL OR NOT ?) " &
                "AND (LastPrintedDate NOT NULL OR NOT ?) AND ? IN (0, productId) AND ifnull(entityName, '') LIKE ? AND ifnull(o.address, '') LIKE ? AND date(ifnull(?, ApprovedDate)) IS date(ApprovedDate) AND date(ifnull(?, LastMailedDate)) IS date(LastMailedDate) " &
                "AND date(ifnull(?, LastPrintedDate)) IS date(LastPrintedDate) AND ifnull(?, '') IN ('', PaperOrEmail) AND (IsAllowToShareCertificate OR NOT ?) AND " & BLScheduleStatistics.OfBranch, pageIndex, pageSize, recordCount, Nothing,
                technicianId, DataHelper.Contains(filterCondition), inspectionFromDate, inspectionToDate, status, result, mailed, printed, productId, DataHelper.Contains(name), DataHelper.Contains(address), approved, lastMailed, lastPrinted, paperOrEmail, share, delegationAddressId, delegationAddressId)
        End Function
    End Class
End Namespace
