Namespace TELTATRA.Business
    Partial Public Class BLRelatorioTemplateVersion
        ''' The project keeps when and by whom its report was last mailed.
        Function UpdateProjectReportMailSentDate(loginUserId As Integer, projectId As Integer) As Boolean
            Return DataHelper.Execute("UPDATE Entity SET ReportMailSentDate = ?, ReportMailSentBy = ? WHERE entityId = ?", BaseBusiness.GetCurrentDateTime(), loginUserId, projectId) > 0
        End Function
    End Class
End Namespace
