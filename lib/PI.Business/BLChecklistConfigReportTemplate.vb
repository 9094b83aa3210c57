Namespace PI.Business
    ''' <summary>
    ''' Keeps the report templates linked to each checklist question. A save clears every earlier
    ''' template of each question named in the list, then inserts the given rows. A question left
    ''' out of the list keeps its old set.
    ''' </summary>
    Public Class BLChecklistConfigReportTemplate
        Inherits TELTATRA.Business.IdRecord(Of PI.Entity.ChecklistConfigReportTemplate)

        ''' The list is the whole set of report templates of each question it names: it replaces their earlier set.
        Sub SaveReportDetails(lstDetails As List(Of PI.Entity.ChecklistConfigReportTemplate))
            ' Distinct clears each question once, and the clearing loop ends before the inserts
            ' start. A question with two templates therefore keeps both new rows.
            For Each configurationId In lstDetails.Select(Function(detail) detail.ID_PI_ChecklistConfiguration).Distinct()
                DeleteReportsDetailsByID(configurationId)
            Next
            lstDetails.ForEach(Sub(detail) DataHelper.Insert("ChecklistConfigReportTemplate", detail))
        End Sub

        Function GetReportsDetailsByID(configurationId As Long) As List(Of PI.Entity.ChecklistConfigReportTemplate)
            Return Rows("ID_PI_ChecklistConfiguration = ?", configurationId)
        End Function

        Function DeleteReportsDetailsByID(configurationId As Long) As Long
            Return DataHelper.Execute("DELETE FROM ChecklistConfigReportTemplate WHERE ID_PI_ChecklistConfiguration = ?", configurationId)
        End Function
    End Class
End Namespace
