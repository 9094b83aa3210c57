Namespace TELTATRA.Business
    ''' The mobile dashboard's list of inspections.
    Public Class BLDynamicMobileList
        ''' The client's and vertical's inspections of the user (0: every user's), page pageIndex (from 1); cancelled and completed ones only where asked for.
        Function GetProjectListPagingData(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Long, strCommonFilter As String, fromDate As Date, toDate As Date, statusFieldId As Integer, productId As Integer, isShowClosedInspection As Integer, isShowCancledInspection As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer) As DashboardInspectionlist
            Dim inspections = BLAgendamentor.Agenda("clientId = ? AND verticalId = ? AND ? IN (0, TechnicoId) AND (? OR StatusId <> 3) AND (? OR StatusId <> 4)", {clientId, verticalId, userId, isShowClosedInspection = 1, isShowCancledInspection = 1},
                "", fromDate, toDate, strCommonFilter, True, statusFieldId, productId, 0, (Math.Max(pageIndex, 1) - 1) * pageSize, pageSize, recordCount)
            Return New DashboardInspectionlist With {.Inspections = inspections, .RecordCount = recordCount}
        End Function
    End Class
End Namespace
