Namespace TELTATRA.Business
    Partial Public Class BLInspectionPendingList
        ''' Open inspections of the period due within the days from today; isNotified: those whose technician was mailed of them, else the others.
        Function GetInspectionPendingListWithDueDate(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, inspectionFromDate As Date, inspectionToDate As Date, isNotified As Boolean, result As String, days As Integer, productId As Integer, delegationAddressId As Integer) As List(Of BLCertificateGeneration)
            Return DataHelper.Page(Of BLCertificateGeneration)(BLProjectsList.Listing & "ifnull(status, '') NOT IN ('Completed', 'Cancelled') AND date(scheduleDate) BETWEEN date(?) AND min(date(?), date(?, ? || ' days')) AND EXISTS (SELECT 1 FROM InspectionMails WHERE AgendamentorId = scheduleId) = ? " &
                "AND ifnull(?, '') IN ('', InspectionResult) AND ? IN (0, productId) AND " & BLScheduleStatistics.OfBranch, pageIndex, pageSize, recordCount, "scheduleDate",
                DataHelper.Contains(filterContition), inspectionFromDate, inspectionToDate, BaseBusiness.GetCurrentDateTime(), days, isNotified, result, productId, delegationAddressId, delegationAddressId)
        End Function
    End Class
End Namespace
