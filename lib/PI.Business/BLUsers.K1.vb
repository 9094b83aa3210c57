Namespace PI.Business
    Partial Public Class BLUsers
        Function InsertLoginLog(userName As String, userId As Long, clientBrowser As String, ipAddress As String) As Long
            Return DataHelper.Insert("LoginLog", New With {.LoginLogId = 0, .UserName = userName, .UserId = userId, .ClientBrowser = clientBrowser, .IpAddress = ipAddress, .LoginDate = TELTATRA.Business.BaseBusiness.GetCurrentDateTime()})
        End Function
    End Class
End Namespace
