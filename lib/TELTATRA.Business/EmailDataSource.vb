Namespace TELTATRA.Business
    ''' A report mail: the template of its code (the technician's before the shared one, the checklist's before the general one), #Title# and #PdfUrl# filled in.
    Public Class EmailDataSource
        ''' <summary>
        ''' Compose and ReportEmailTemplateList fill this from EmailType's Code.
        ''' </summary>
        Property TemplateCode As String
        Property Description As String
        Property MailFrom As String
        Property MailTo As String
        Property Subject As String
        Property Body As String

        ''' source: one row of checklistId, title and mailTo. errorCode 4 where it or the template is missing.
        Private Shared Function Compose(templateCode As String, userId As Integer, pdfUrl As String, ByRef errorCode As String, source As String, ParamArray values As Object()) As EmailDataSource
            ' The parameters follow the order of the ? marks: pdfUrl twice (subject, then body),
            ' then the source's own values, then userId, templateCode and userId. EmailPreview,
            ' for example, sends {pdfUrl, pdfUrl, executionId, client_ID, userId, templateCode,
            ' userId}. A null pdfUrl becomes ''. The ranking works because a technician's id sorts
            ' above the shared 0 under DESC, and a null or 0 CheckListId sorts below a real one.
            ' QueryFirst keeps the top row. The LEFT JOIN leaves MailFrom null, rather than
            ' dropping the row, when the user has no row.
            Compose = DataHelper.QueryFirst(Of EmailDataSource)("SELECT Code AS TemplateCode, t.Description, replace(replace(t.Subject, '#Title#', x.title), '#PdfUrl#', ifnull(?, '')) AS Subject, " &
                "replace(replace(t.Body, '#Title#', x.title), '#PdfUrl#', ifnull(?, '')) AS Body, u.Email AS MailFrom, x.mailTo AS MailTo FROM (" & source & ") x JOIN EmailTemplate t ON ifnull(t.CheckListId, 0) IN (0, x.checklistId) " &
                "JOIN EmailType USING (EmailTypeId) LEFT JOIN Users u ON u.UserId = ? WHERE Code = ? AND TechnicianId IN (0, ?) ORDER BY TechnicianId DESC, t.CheckListId DESC", New Object() {pdfUrl, pdfUrl}.Concat(values).Concat({userId, templateCode, userId}).ToArray())
            ' errorCode is 4 (ObjectNotExists) when no template or source row matched, and 0
            ' otherwise.
            errorCode = If(Compose Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
        End Function

        Private Shared Function Given(value As String, otherwise As String) As String
            ' Both Nothing and "" fall back to otherwise.
            Return If(String.IsNullOrEmpty(value), otherwise, value)
        End Function

        ''' Each value given takes the place of the mail's; errorCode 4 where there is no recipient.
        Private Shared Function Send(mail As EmailDataSource, mailFrom As String, mailTo As String, mailCC As String, mailSubject As String, body As String, ByRef errorCode As String) As Boolean
            ' The recipient is checked only after the fallback, so a template's MailTo is enough
            ' when none is given.
            mailTo = Given(mailTo, mail.MailTo)
            ' Resetting errorCode here overwrites any value an earlier step set.
            errorCode = If(String.IsNullOrEmpty(mailTo), Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            If String.IsNullOrEmpty(mailTo) Then Return False
            ' mailCC has no fallback and is passed exactly as given.
            BaseBusiness.SendMail(mailTo, Given(mailSubject, mail.Subject), Given(body, mail.Body), Given(mailFrom, mail.MailFrom), mailCC)
            Return True
        End Function

        ''' To the object's (else its project's) address.
        Function EmailPreview(userId As Integer, templateCode As String, executionId As Long, pdfUrl As String, ByRef errorCode As String, Optional client_ID As Integer = 0, Optional verticalId As Integer = 0, Optional languageId As Integer = 0) As EmailDataSource
            ' The title joins scheduleCode and establishmentName, each null turned into ''; for
            ' example, code S12 with no object gives "S12 ". mailTo takes the object's e-mail,
            ' else its entity's. A client_ID of 0 skips the client check.
            Return Compose(templateCode, userId, pdfUrl, errorCode, "SELECT s.checklistId, ifnull(scheduleCode, '') || ' ' || ifnull(establishmentName, '') AS title, coalesce(o.email, n.email) AS mailTo FROM ChecklistExecution e " &
                "JOIN Schedule s ON s.scheduleId = e.ID_CH_tblAgendamentor LEFT JOIN Establishment o USING (establishmentId) LEFT JOIN Entity n ON n.entityId = o.entityId WHERE e.ID = ? AND ? IN (0, s.clientId)", executionId, client_ID)
        End Function

        Function ProjectReportEmailPreview(clientId As Integer, verticalId As Integer, languageId As Integer, loginUseId As Integer, projectId As Integer, templateCode As String, pdfUrl As String, ByRef errorCode As String) As EmailDataSource
            ' A checklistId of 0 lets only general templates (CheckListId null or 0) match.
            ' projectId is compared with entityId, and the entity's name becomes the title.
            Return Compose(templateCode, loginUseId, pdfUrl, errorCode, "SELECT 0 AS checklistId, ifnull(entityName, '') AS title, email AS mailTo FROM Entity WHERE entityId = ? AND clientId = ?", projectId, clientId)
        End Function

        Function SendMailReport(userId As Integer, templateCode As String, executionId As Long, mailFrom As String, mailTo As String, mailCC As String, mailSubject As String, pdfUrl As String, ByRef errorCode As String, Optional client_ID As Integer = 0, Optional verticalId As Integer = 0, Optional languageId As Integer = 0) As Boolean
            Dim mail = EmailPreview(userId, templateCode, executionId, pdfUrl, errorCode, client_ID)
            ' When mail is Nothing, errorCode already holds 4 from Compose. Passing Nothing for
            ' body keeps the template's filled body.
            Return mail IsNot Nothing AndAlso Send(mail, mailFrom, mailTo, mailCC, mailSubject, Nothing, errorCode)
        End Function

        Function ProjectReportSendMail(clientId As Integer, verticalId As Integer, languageId As Integer, loginUseId As Integer, projectId As Integer, templateCode As String, mailTo As String, mailCC As String, mailSubject As String, body As String, ByRef errorCode As String) As Boolean
            ' With a pdfUrl of Nothing, #PdfUrl# is replaced by ''.
            Dim mail = ProjectReportEmailPreview(clientId, verticalId, languageId, loginUseId, projectId, templateCode, Nothing, errorCode)
            Return mail IsNot Nothing AndAlso Send(mail, Nothing, mailTo, mailCC, mailSubject, body, errorCode)
        End Function

        Function SendMail(mailFrom As String, mailTo As String, mailCC As String, mailSubject As String, body As String, ByRef errorCode As String) As Boolean
            ' A blank source gives Send nothing to fall back on, so mailTo must be given, and any
            ' empty subject, body or sender reaches SendMail as Nothing.
            Return Send(New EmailDataSource, mailFrom, mailTo, mailCC, mailSubject, body, errorCode)
        End Function

        ''' The templates of the report mails (codes RPEM...).
        Function ReportEmailTemplateList() As List(Of EmailDataSource)
            ' These rows skip the placeholder replacement, so #Title# and #PdfUrl# come back raw.
            Return DataHelper.Query(Of EmailDataSource)("SELECT Code AS TemplateCode, Description, Subject, Body FROM EmailTemplate JOIN EmailType USING (EmailTypeId) WHERE Code LIKE 'RPEM%' ORDER BY Description")
        End Function

        Public Enum EmailMode
            Preview
            Send
        End Enum

        ''' Fills in the text (the inspection's code and date) and number (its entity's mobile) left empty; Send writes the SMS as a file in the SMSFolder setting, the gateway's stand-in. False where no number is known.
        Function SendSMS(scheduleId As Long, ByRef message As String, ByRef telephoneNumber As String, smsMode As EmailMode) As Boolean
            ' The inner joins need the schedule, its object and its entity; otherwise
            ' FirstOrDefault gives Nothing.
            Dim inspection = DataHelper.Table("SELECT scheduleCode, scheduleDate, Mobile FROM Schedule JOIN Establishment USING (establishmentId) JOIN Entity e ON e.entityId = Establishment.entityId WHERE scheduleId = ?", scheduleId).Rows.Cast(Of DataRow)().FirstOrDefault()
            ' With no inspection, the ?( ) gives Nothing, which Convert.ToString turns into "".
            If String.IsNullOrEmpty(telephoneNumber) Then telephoneNumber = Convert.ToString(inspection?("Mobile"))
            If String.IsNullOrEmpty(message) AndAlso inspection IsNot Nothing Then message = $"Inspection {inspection!scheduleCode} on {inspection!scheduleDate}"
            ' This check comes after the fill, so a number from the caller works without an
            ' inspection. In Preview mode the filled text and number still return by reference.
            If String.IsNullOrEmpty(telephoneNumber) Then Return False
            ' CreateDirectory returns the folder whether or not it already exists, and a GUID
            ' names each file. The file's first line is the number, followed by the message.
            If smsMode = EmailMode.Send Then File.WriteAllText(Path.Combine(Directory.CreateDirectory(BaseBusiness.GetSetting("SMSFolder")).FullName, Guid.NewGuid().ToString() & ".txt"), telephoneNumber & vbCrLf & message)
            Return True
        End Function

        ''' Mails the link to the execution's report from the user, the subject the inspection's code and object where none is given; errorCode 4 where there is no such execution or no recipient.
        Function ReportPDFMailContent(userId As Integer, userName As String, toAddress As String, subject As String, reportUrl As String, executionId As Integer, ByRef errorCode As String) As Boolean
            ' A row needs the execution and its schedule; the object is optional, and MailFrom is
            ' null when the user is not found.
            Dim mail = DataHelper.QueryFirst(Of EmailDataSource)("SELECT ifnull(scheduleCode, '') || ' ' || ifnull(establishmentName, '') AS Subject, (SELECT Email FROM Users WHERE UserId = ?) AS MailFrom FROM ChecklistExecution e " &
                "JOIN Schedule ON scheduleId = ID_CH_tblAgendamentor LEFT JOIN Establishment USING (establishmentId) WHERE e.ID = ?", userId, executionId)
            errorCode = If(mail Is Nothing, Business.ErrorCode.ErrorType.ObjectNotExists, 0)
            ' A given subject replaces the computed one, but the body always starts with the
            ' computed subject. For example, "S12 Store", the URL and the user name each go on
            ' their own line.
            Return mail IsNot Nothing AndAlso Send(mail, Nothing, toAddress, Nothing, subject, mail.Subject & vbCrLf & reportUrl & vbCrLf & userName, errorCode)
        End Function
    End Class
End Namespace
