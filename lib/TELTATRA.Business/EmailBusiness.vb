Namespace TELTATRA.Business
    Partial Public Class EmailBusiness
        Function ResendInspectionMail(inspectionMail As BLInspectionMails) As Boolean
            inspectionMail = BLInspectionMails.GetInspectionMailsById(inspectionMail.InspectionMailsId)
            Return inspectionMail IsNot Nothing AndAlso BLInspectionMails.Send(inspectionMail)
        End Function
    End Class
End Namespace
