Namespace TELTATRA.Business
    Partial Public Class EmailBusiness
        ''' To: the e-mails of the contacts of that type and parent (only the main ones when toMainContactsOnly); CC: the other contacts when copyOtherContacts, and the execution's inspector when copyInspector. Addresses are ";"-separated.
        Sub GetEntity_ContactEmail(entityId As Integer, executionId As Integer, ByRef toEmail As String, ByRef ccEmail As String, type As String, toMainContactsOnly As Boolean, copyOtherContacts As Boolean, copyInspector As Boolean)
            Dim contacts = DataHelper.Query(Of PI.Entity.Contacts)("SELECT * FROM Contacts WHERE dbParentId = ? AND dbType = ? AND ifnull(dbEmail, '') <> '' ORDER BY dbID", entityId, type)
            toEmail = String.Join(";", contacts.Where(Function(contact) contact.dbIsMainContact OrElse Not toMainContactsOnly).Select(Function(contact) contact.dbEmail))
            Dim copies = contacts.Where(Function(contact) copyOtherContacts AndAlso toMainContactsOnly AndAlso Not contact.dbIsMainContact).Select(Function(contact) contact.dbEmail).ToList()
            If copyInspector Then copies.Add(Convert.ToString(DataHelper.Scalar("SELECT u.Email FROM ChecklistExecution x JOIN Schedule s ON s.scheduleId = x.ID_CH_tblAgendamentor JOIN Users u ON u.UserId = s.inspectorId WHERE x.ID = ?", executionId)))
            ccEmail = String.Join(";", copies.Where(Function(address) Not String.IsNullOrEmpty(address)))
        End Sub
    End Class
End Namespace
