Namespace PI.Entity
    Public Class UserDetails
        Property UserId As Long
        Property UserName As String
        Property EmployeeName As String
        Property Email As String
        Property clientId As Long

        Property Password As String
        Property verticalId As Long
        Property languageId As Integer
        Property EmployeeCode As String
        Property DesignationId As Integer
        Property IsActive As Boolean = True
        Property Address As String

        Property EnterpriseId As Long
        Property UID As Long
        Property APIMessage As String
        Property IsMPINAvailable As Boolean
        Property EnableSSO As Boolean
        Property lstEnterprise As List(Of Lookup)
        Property UserToken As String

        Property ShortName As String
        Property Sex As String
        Property AccessLevelId As Integer
        Property ClientPortalAccess As Boolean
        Property EmailId As String
        Property ID_PI_UserGroup As Integer
        Property IsTecnico As Boolean
        Property Telephone As String
        Property ID_PI_OrgHierarchy As Integer
        Property IsForceChangePassword As Boolean
        Property PostalCode As String
        Property County As String
        Property District As String
        Property Location As String
    End Class
End Namespace
