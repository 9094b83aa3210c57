Namespace TELTATRA.Business
    Partial Public Class EmailBusiness
        ''' The address an inspection's mails come from: its technician's.
        Function GetFromEmailId(scheduleId As String) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT Email FROM Users JOIN Schedule ON inspectorId = UserId WHERE scheduleId = ?", scheduleId))
        End Function

        Function ResendInspectionMail(inspectionMail As BLInspectionMails) As Boolean
            inspectionMail = BLInspectionMails.GetInspectionMailsById(inspectionMail.InspectionMailsId)
            Return inspectionMail IsNot Nothing AndAlso BLInspectionMails.Send(inspectionMail)
        End Function
    End Class
End Namespace
