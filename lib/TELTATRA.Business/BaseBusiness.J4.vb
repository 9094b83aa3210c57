Namespace TELTATRA.Business
    Partial Public Class BaseBusiness
        Public Shared Function IsEnabledModule(clientId As Long, moduleCode As Modules) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM Modules WHERE ClientId = ? AND ModuleCode = ?", clientId, CInt(moduleCode)) IsNot Nothing
        End Function
    End Class
End Namespace
