Namespace TELTATRA.Business
    Partial Public Class EmailBusiness
        Function ResendInspectionMail(x As BLInspectionMails) As Boolean
            x = BLInspectionMails.GetInspectionMailsById(x.InspectionMailsId)
            Return x IsNot Nothing AndAlso BLInspectionMails.Send(x)
        End Function
    End Class
End Namespace
