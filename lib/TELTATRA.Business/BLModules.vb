Namespace TELTATRA.Business
    ''' A product module (BaseBusiness.Modules) a client has enabled: a row of Modules each.
    Public Class BLModules
        Property ModulesId As Long
        Property ClientId As Integer
        Property ModuleCode As BaseBusiness.Modules
        Property IsEnabled As Boolean

        ''' Every module the product has, marked where the technician's client has enabled it.
        Function GetAllModules(technicianId As Integer) As List(Of BLModules)
            Return [Enum].GetValues(GetType(BaseBusiness.Modules)).Cast(Of BaseBusiness.Modules)().Select(Function(moduleCode) New BLModules With {.ModuleCode = moduleCode,
                .IsEnabled = DataHelper.Scalar("SELECT 1 FROM Modules JOIN Users u USING (ClientId) WHERE u.UserId = ? AND ModuleCode = ?", technicianId, CInt(moduleCode)) IsNot Nothing}).ToList()
        End Function

        ''' Enabled for any client.
        Function IsEnabledModules(moduleCode As BaseBusiness.Modules) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM Modules WHERE ModuleCode = ?", CInt(moduleCode)) IsNot Nothing
        End Function

        Function IsEnabledModules(clientId As Integer, moduleCode As BaseBusiness.Modules) As Boolean
            Return BaseBusiness.IsEnabledModule(clientId, moduleCode)
        End Function
    End Class
End Namespace
