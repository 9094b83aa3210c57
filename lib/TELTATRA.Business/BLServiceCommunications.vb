Imports PI.Entity

Namespace TELTATRA.Business
    Public Class BLServiceCommunications
        ''' One job: the template mailed to each listed asset of the client with an address.
        Function SendNotificationMailRecords(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, contractAssetIds As List(Of Long), serviceTemplateId As Long) As Boolean
            ' Nothing for an unknown id; the loop below then mails nothing.
            Dim template = DataHelper.QueryFirst(Of ServiceCommunicationTemplate)("SELECT * FROM ServiceCommunicationTemplate WHERE ID = ?", serviceTemplateId)
            ' The ids go in as JSON array text that json_each expands, so 3 and 7 become [3,7]; an
            ' empty list gives [] and no assets. Email <> '' also drops NULL emails, and ids of
            ' other clients are ignored.
            Dim assets = DataHelper.Query(Of ContractAssets)("SELECT * FROM ContractAssets WHERE ClientId = ? AND Email <> '' AND ID IN (SELECT value FROM json_each(?))", clientId, "[" & String.Join(",", contractAssetIds) & "]")
            ' One job number covers all rows of this call, one above the highest so far; it is 1
            ' on an empty history.
            Dim jobId = DataHelper.Scalar("SELECT ifnull(max(JobId), 0) + 1 FROM NotificationHistory")
            ' With no template the loop runs over an empty list, so template.Subject and Body are
            ' never read on Nothing.
            For Each asset In If(template Is Nothing, New List(Of ContractAssets), assets)
                ' {Description} in the body is replaced by the asset's description; each asset
                ' gets its own copy.
                Dim mail As New NotificationHistory With {.JobId = jobId, .ClientId = clientId, .VerticalId = verticalId, .LanguageId = languageId, .ContractAssetId = asset.ID, .ServiceTemplateId = serviceTemplateId,
                    .MailTo = asset.Email, .Subject = template.Subject, .Body = template.Body.Replace("{Description}", asset.Description), .SentDate = Date.Now}
                ' The mail is sent before the history row is inserted, so a send that throws
                ' leaves no row for that asset.
                BaseBusiness.SendMail(mail.MailTo, mail.Subject, mail.Body)
                DataHelper.Insert("NotificationHistory", mail)
            Next
            ' Reports the match, not delivery: true once the template exists and at least one
            ' asset qualified.
            Return template IsNot Nothing AndAlso assets.Count > 0
        End Function
    End Class

    Public Class BLServiceCommunicationTemplate
        Inherits IdRecord(Of ServiceCommunicationTemplate)

        Function GetAllNotificationListPaging(Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ServiceCommunicationTemplate)
            ' Condition 1 filters nothing; only the search narrows the templates.
            Return JtPage("1", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        End Function

        Function DeleteCommunicationTemplate(ClientID As Integer, VerticalID As Integer, LanguageID As Integer, ID As Long) As Boolean
            ' The template must belong to the client, vertical and language; otherwise AndAlso
            ' skips Delete and returns False.
            Return Rows("ID = ? AND ClientId = ? AND VerticalId = ? AND LanguageId = ?", ID, ClientID, VerticalID, LanguageID).Any() AndAlso Delete(ID)
        End Function
    End Class

    Public Class BLJobsCompleted
        ''' <summary>
        ''' Shared tail of both queries; its four placeholders take the client, language, vertical
        ''' and the filter, which is matched against subject and recipient joined together.
        ''' </summary>
        Private Const Mails = " FROM NotificationHistory WHERE ClientId = ? AND LanguageId = ? AND VerticalId = ? AND Subject || MailTo LIKE ?"

        ''' A row per job (with its MailCount) that mailed from fromDate to toDate.
        Function GetAllNotificationHistoryPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, fromDate As Date, toDate As Date) As List(Of NotificationHistory)
            ' GROUP BY JobId with SELECT * gives one row per job, its other columns taken from one
            ' of its mails, as SQLite does for bare columns. Newest jobs come first, and the dates
            ' limit which mails count.
            Return DataHelper.Page(Of NotificationHistory)("SELECT *, count(*) AS MailCount" & Mails & " AND date(SentDate) BETWEEN date(?) AND date(?) GROUP BY JobId ORDER BY JobId DESC", pageIndex, pageSize, recordCount, Nothing,
                                                           ClientID, LanguageID, VerticalID, DataHelper.Contains(filterContition), fromDate, toDate)
        End Function

        Function GetAllNotificationHistoryDetailsPaging(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, ByRef recordCount As Integer, filterContition As String, jobId As Integer) As List(Of NotificationHistory)
            ' Returns every mail of the job, unpaged; recordCount is simply the list length.
            GetAllNotificationHistoryDetailsPaging = DataHelper.Query(Of NotificationHistory)("SELECT *" & Mails & " AND JobId = ?", ClientID, LanguageID, VerticalID, DataHelper.Contains(filterContition), jobId)
            recordCount = GetAllNotificationHistoryDetailsPaging.Count
        End Function
    End Class

    Partial Public Class BLContractAssets
        ''' Expiry (conditionField 1, else service) date within durationDays; not yet sent the template unless isReSend.
        Function GetEmailNotificationsList(clientId As Integer, verticalId As Integer, languageId As Integer, userId As Integer, serviceTemplateId As Long, conditionField As Integer, durationDays As Integer, isReSend As Boolean) As List(Of ContractAssets)
            ' conditionField 1 tests ExpiryDate, and any other value tests ServiceDate. The window
            ' runs from today to durationDays ahead, so 30 gives date('now', '30 days'). isReSend
            ' true makes the OR true, so assets already sent this template are included.
            Return DataHelper.Query(Of ContractAssets)("SELECT * FROM ContractAssets WHERE ClientId = ? AND VerticalId = ? AND date(CASE ? WHEN 1 THEN ExpiryDate ELSE ServiceDate END) BETWEEN date('now') AND date('now', ? || ' days') " &
                "AND (? OR ID NOT IN (SELECT ContractAssetId FROM NotificationHistory WHERE ServiceTemplateId = ?))", clientId, verticalId, conditionField, durationDays, isReSend, serviceTemplateId)
        End Function
    End Class

    Public Class BLCorrespondence
        ''' Mail MailId's body, if sent for asset ID (0: any).
        Function GetMailMessagebyId(MailId As Long, ID As Long) As String
            ' ID 0 skips the asset check, so any mail with MailId matches.
            Return DataHelper.Scalar("SELECT Body FROM NotificationHistory WHERE ID = ? AND ? IN (0, ContractAssetId)", MailId, ID)
        End Function
    End Class
End Namespace
