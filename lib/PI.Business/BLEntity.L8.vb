Namespace PI.Business
    Partial Public Class BLEntity
        ''' The entity's inspections of today; Nothing where there is no such entity.
        Function ViewEntityDailyReport(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, entityId As Long) As String
            Dim today = TELTATRA.Business.BaseBusiness.GetCurrentDateTime().Date
            Dim title = DataHelper.Scalar("SELECT ifnull(entityName, '') || ' ' || ? FROM Entity WHERE entityId = ?", today.ToString("yyyy-MM-dd"), entityId)
            If title Is Nothing Then Return Nothing
            Return BLReport.WriteReport("EntityDaily" & entityId, title, DataHelper.Table(BLReport.ProjectInspections & " AND date(s.scheduleDate) = ? ORDER BY s.scheduleDate", entityId, today.ToString("yyyy-MM-dd")), "DOCX")
        End Function
    End Class
End Namespace
