Namespace PI.Entity
    Partial Public Class UserDetails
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
