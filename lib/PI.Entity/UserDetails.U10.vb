Namespace PI.Entity
    Partial Public Class UserDetails
        Property Password As String
        Property verticalId As Long
        Property languageId As Integer
        Property EmployeeCode As String
        Property DesignationId As Integer
        Property IsActive As Boolean = True
        Property Address As String
    End Class
End Namespace
