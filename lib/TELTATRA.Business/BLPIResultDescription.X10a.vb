Namespace TELTATRA.Business
    Partial Public Class BLPIResultDescription
        ''' The results of the user's products.
        Function GetAllResultDescriptionbyUserId(userId As Integer) As List(Of BLPIResultDescription)
            Return Rows("ProductId IN (SELECT ProductId FROM UserSettingsDetails WHERE UserId = ?) ORDER BY ProductId, Description", userId)
        End Function
    End Class
End Namespace
