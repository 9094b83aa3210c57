Namespace TELTATRA.Business
    ''' <summary>
    ''' Assigns report templates to users; such assignments keep
    ''' CheckReportTemplateDependencyRecords true.
    ''' </summary>
    Public Class BLRelatorioTemplateUsers
        Inherits ConfigRecord(Of BLRelatorioTemplateUsers)
        Property RelatorioTemplateUsersId As Long
        Property RelatorioTemplateId As Integer
        Property UserId As Long

        Function InsertRelatorioTemplateUsers(templateUsers As List(Of BLRelatorioTemplateUsers)) As Integer
            ' Each template and user pair is checked against the stored pairs by the condition.
            ' The result adds up what InsertUnless returns per entry, and an empty list gives 0.
            Return templateUsers.Sum(Function(x) InsertUnless(x, "RelatorioTemplateId = ? AND UserId = ?", x.RelatorioTemplateId, x.UserId))
        End Function

        Function GetRelatorioTemplateUsers(templateId As Integer) As List(Of BLRelatorioTemplateUsers)
            ' All assignments of one template.
            Return Rows("RelatorioTemplateId = ?", templateId)
        End Function

        Function DeleteRelatorioTemplateUsers(templateId As Long) As String
            ' Removes every user of the template. RecordNotFound covers a template that had no
            ' users.
            Return If(DataHelper.Execute("DELETE FROM RelatorioTemplateUsers WHERE RelatorioTemplateId = ?", templateId) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function
    End Class
End Namespace
