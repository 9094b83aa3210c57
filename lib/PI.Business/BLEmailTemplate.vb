Namespace PI.Business
    ''' TechnicianId 0: shared by every technician.
    Public Class BLEmailTemplate
        Inherits TELTATRA.Business.ConfigRecord(Of BLEmailTemplate)
        Property EmailTemplateId As Integer
        Property EmailTypeId As Long
        Property Description As String
        Property Subject As String
        Property Body As String
        Property ProductId As Integer?
        Property CheckListId As Integer?
        Property TechnicianId As Long
        Property IsStatic As Boolean

        Function GetAllEmailTemplate() As List(Of BLEmailTemplate)
            Return Rows("1 ORDER BY Description")
        End Function

        Function GetEmailTypeID(code As String) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT EmailTypeId FROM EmailType WHERE Code = ?", code))
        End Function

        ''' pageCount gets the number of pages.
        Function GetPagingEmailTemplate(technicianId As Long, page As Integer, size As Integer, ByRef pageCount As Integer, filter As String, isStatic As Boolean) As List(Of BLEmailTemplate)
            GetPagingEmailTemplate = DataHelper.Page(Of BLEmailTemplate)("SELECT * FROM EmailTemplate WHERE TechnicianId IN (0, ?) AND IsStatic = ? AND Description LIKE ?", page, size, pageCount, "Description", technicianId, isStatic, DataHelper.Contains(filter))
            pageCount = (pageCount + size - 1) \ size
        End Function

        Function GetEmailTemplateById(id As Integer) As BLEmailTemplate
            Return ById(id).FirstOrDefault()
        End Function

        Function DeleteEmailTemplate(id As Integer) As String
            Return DeleteRecord(id)
        End Function

        Function Update_EmailTemplate(emailTemplate As BLEmailTemplate) As Long
            Return If(DataHelper.Update("EmailTemplate", emailTemplate) = 0, 0, emailTemplate.EmailTemplateId)
        End Function

        Function CheckDuplicationEmailTemplate(id As Integer, description As String, productId As Integer?, checkListId As Integer?) As Boolean
            Return CountOthers(id, "Description = ? AND ProductId IS ? AND CheckListId IS ?", description, productId, checkListId) > 0
        End Function
    End Class
End Namespace
