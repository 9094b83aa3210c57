Imports PI.Entity

Namespace PI.Business
    ''' TechnicianId 0: shared by every technician.
    ''' The clients' e-mail templates (table PI_EmailTemplates).
    Public Class BLEmailTemplate
        Inherits TELTATRA.Business.ConfigRecord(Of BLEmailTemplate)
        Property EmailTemplateId As Integer
        Property EmailTypeId As Long
        Property Description As String
        Property Subject As String
        Property Body As String
        ''' <summary>
        ''' Nullable because CheckDuplicationEmailTemplate compares it with IS, where Nothing
        ''' matches only NULL rows.
        ''' </summary>
        Property ProductId As Integer?
        Property CheckListId As Integer?
        Property TechnicianId As Long
        ''' <summary>
        ''' Paging lists static and dynamic templates separately by this flag.
        ''' </summary>
        Property IsStatic As Boolean

        Function GetAllEmailTemplate() As List(Of BLEmailTemplate)
            ' The condition 1 has no client or technician filter, so every template comes back.
            Return Rows("1 ORDER BY Description")
        End Function

        Function GetEmailTypeID(code As String) As String
            ' Convert.ToString gives an empty string where no type has the code, and the id as
            ' text otherwise.
            Return Convert.ToString(DataHelper.Scalar("SELECT EmailTypeId FROM EmailType WHERE Code = ?", code))
        End Function

        ''' pageCount gets the number of pages.
        Function GetPagingEmailTemplate(technicianId As Long, page As Integer, size As Integer, ByRef pageCount As Integer, filter As String, isStatic As Boolean) As List(Of BLEmailTemplate)
            ' TechnicianId IN (0, ?) joins the shared templates to the technician's own. Page
            ' fills pageCount with the number of rows.
            GetPagingEmailTemplate = DataHelper.Page(Of BLEmailTemplate)("SELECT * FROM EmailTemplate WHERE TechnicianId IN (0, ?) AND IsStatic = ? AND Description LIKE ?", page, size, pageCount, "Description", technicianId, isStatic, DataHelper.Contains(filter))
            ' Ceiling division turns rows into pages: 23 rows at size 10 give (23 + 9) \ 10 = 3.
            pageCount = (pageCount + size - 1) \ size
        End Function

        Function GetEmailTemplateById(id As Integer) As BLEmailTemplate
            ' ById yields a sequence here, and FirstOrDefault gives Nothing where it is empty.
            Return ById(id).FirstOrDefault()
        End Function

        Function DeleteEmailTemplate(id As Integer) As String
            Return DeleteRecord(id)
        End Function

        Function Update_EmailTemplate(emailTemplate As BLEmailTemplate) As Long
            ' An update that touches no row is reported as 0; otherwise the template's own id
            ' comes back.
            Return If(DataHelper.Update("EmailTemplate", emailTemplate) = 0, 0, emailTemplate.EmailTemplateId)
        End Function

        Function CheckDuplicationEmailTemplate(id As Integer, description As String, productId As Integer?, checkListId As Integer?) As Boolean
            ' IS instead of = lets a Nothing product or checklist match NULL. A template with no
            ' product clashes only with other product-less ones of that description and checklist.
            Return CountOthers(id, "Description = ? AND ProductId IS ? AND CheckListId IS ?", description, productId, checkListId) > 0
        End Function

        Function GetAllEmailTemplatesPaging(ClientID As Integer, isStatic As Boolean, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI_EmailTemplates)
            Return DataHelper.PageFrom(Of PI_EmailTemplates)("SELECT * FROM PI_EmailTemplates WHERE ClientID = ? AND IsStatic = ? AND Description LIKE ?", jtStartIndex, jtPageSize, RecordCount, jtSorting, ClientID, isStatic, DataHelper.Contains(Search))
        End Function

        ''' Returns the template's id; 0 for a description the client has or an id the client has not. A new template is dynamic.
        Function SaveEmailTemplateDetails(Id As Integer, languageCode As String, ClientID As Integer, MailType As Integer, pDescription As String, Product As Integer, UserGroup As Integer, Checklist As Integer, pSubject As String, NotificationType As String, MailMessage As String, isFileAttachment As Boolean) As Long
            ' The template is loaded first for two uses: the ownership check, and carrying over
            ' IsStatic, which the method takes no parameter for.
            Dim existing = GetPIEmailTemplateDetails(ClientID, Id)
            ' A nonzero Id that is not this client's stops the save, so one client cannot
            ' overwrite another's template.
            If Id <> 0 AndAlso existing Is Nothing Then Return 0
            ' The own Id is excluded so an edit keeps its description. With Id 0, any template of
            ' the client with the description counts.
            If DataHelper.Scalar("SELECT count(*) FROM PI_EmailTemplates WHERE ClientID = ? AND Description = ? AND Id <> ?", ClientID, pDescription, Id) > 0 Then Return 0
            ' existing can be Nothing here only for Id 0, because the check above returned already
            ' for an unknown nonzero Id.
            Return DataHelper.Save("PI_EmailTemplates", New PI_EmailTemplates With {.Id = Id, .LanguageCode = languageCode, .ClientID = ClientID, .MailType = MailType, .Description = pDescription, .Product = Product, .UserGroup = UserGroup,
                .Checklist = Checklist, .Subject = pSubject, .NotificationType = NotificationType, .MailMessage = MailMessage, .IsFileAttachment = isFileAttachment, .IsStatic = If(existing?.IsStatic, False)})
        End Function

        Function GetPIEmailTemplateDetails(clientID As Integer, emailTemplateID As Integer) As PI_EmailTemplates
            Return DataHelper.QueryFirst(Of PI_EmailTemplates)("SELECT * FROM PI_EmailTemplates WHERE ClientID = ? AND Id = ?", clientID, emailTemplateID)
        End Function

        Function GetMailType(parentId As Integer) As List(Of EMailType)
            Return DataHelper.Query(Of EMailType)("SELECT * FROM MailType WHERE ParentId = ? ORDER BY Description", parentId)
        End Function

        Function GetMailTypeCodeByDescription(pDescription As String) As String
            Return DataHelper.Scalar("SELECT Code FROM MailType WHERE Description = ?", pDescription)
        End Function

        Function GetMailTypeCodeByMailTypeId(mailTypeid As Long) As String
            Return DataHelper.Scalar("SELECT Code FROM MailType WHERE MailTypeId = ?", mailTypeid)
        End Function

        ''' A static template is kept (False).
        Function DeleteDynamicEmailTemplate(templateId As Long) As Boolean
            ' A static template's id deletes nothing and gives False, the same as an unknown id.
            Return DataHelper.Execute("DELETE FROM PI_EmailTemplates WHERE Id = ? AND NOT IsStatic", templateId) > 0
        End Function
    End Class
End Namespace
