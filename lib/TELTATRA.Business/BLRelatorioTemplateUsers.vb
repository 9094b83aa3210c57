Namespace TELTATRA.Business
    Public Class BLRelatorioTemplateUsers
        Inherits ConfigRecord(Of BLRelatorioTemplateUsers)
        Property RelatorioTemplateUsersId As Long
        Property RelatorioTemplateId As Integer
        Property UserId As Long

        Function InsertRelatorioTemplateUsers(list As List(Of BLRelatorioTemplateUsers)) As Integer
            Return list.Sum(Function(x) InsertUnless(x, "RelatorioTemplateId = ? AND UserId = ?", x.RelatorioTemplateId, x.UserId))
        End Function

        Function GetRelatorioTemplateUsers(id As Integer) As List(Of BLRelatorioTemplateUsers)
            Return Rows("RelatorioTemplateId = ?", id)
        End Function

        Function DeleteRelatorioTemplateUsers(id As Long) As String
            Return If(DataHelper.Execute("DELETE FROM RelatorioTemplateUsers WHERE RelatorioTemplateId = ?", id) > 0, "RecordDeletedSuccessfully", "RecordNotFound")
        End Function
    End Class
End Namespace
