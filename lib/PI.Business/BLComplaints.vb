Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    ''' <summary>
    ''' Stores complaints and lists them per client and vertical. A save stamps the creation time,
    ''' writes the row, then mails the complaint if an address is given, titled with the subject's
    ''' description. Subjects are read from PI_Subjects, sorted by description.
    ''' </summary>
    Public Class BLComplaints
        ''' Stores the complaint and mails it to EmailTo, if given.
        Function SaveBMNotifications(obj As Complaints, EmailTo As String) As Long
            ' The creation time is always set here, overriding any value the caller sent.
            obj.CreatedDate = Date.Now
            Dim complaintId = DataHelper.Save("Complaints", obj)
            If Not String.IsNullOrEmpty(EmailTo) Then
                ' The mail is sent only after the row is stored. Its body is "Name <Email>" on one
                ' line, followed by the message.
                BaseBusiness.SendMail(EmailTo, Convert.ToString(DataHelper.Scalar("SELECT Description FROM PI_Subjects WHERE ID = ?", obj.SubjectId)), obj.Name & " <" & obj.Email & ">" & vbCrLf & obj.Message)
            End If
            Return complaintId
        End Function

        Function GetSubjectType() As List(Of PI_Subjects)
            Return DataHelper.Query(Of PI_Subjects)("SELECT * FROM PI_Subjects ORDER BY Description")
        End Function

        ''' An empty searchShowIn takes every place.
        Function GetAllBMNotifications(ClientID As Integer, LanguageID As Integer, VerticalID As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String, searchShowIn As String) As List(Of Complaints)
            ' Name and Message are joined with ifnull, so a null in one still lets the other be
            ' searched. Results come newest first by ID.
            Return DataHelper.Page(Of Complaints)("SELECT * FROM Complaints WHERE ClientId = ? AND VerticalId = ? AND ifnull(Name, '') || ' ' || ifnull(Message, '') LIKE ? AND ifnull(?, '') IN ('', ShowIn)", pageIndex, pageSize, recordCount, "ID DESC",
                ClientID, VerticalID, DataHelper.Contains(filterContition), searchShowIn)
        End Function
    End Class
End Namespace
