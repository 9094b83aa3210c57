Namespace TELTATRA.Business
    Partial Public Class EmailBusiness
        ''' The mail as given: 1 sent, 0 where it has no recipient.
        Function SendContractDetailMail(loMail As EmailDataSource) As Long
            If String.IsNullOrEmpty(loMail.MailTo) Then Return 0
            BaseBusiness.SendMail(loMail.MailTo, loMail.Subject, loMail.Body, loMail.MailFrom)
            Return 1
        End Function
    End Class
End Namespace
