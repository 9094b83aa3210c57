Namespace PI.Entity
    Public Class EnterpriseAPI
        Property ID As Long
        ''' <summary>
        ''' ClientId is an Integer here, while Enterprise.ClientId is a Long.
        ''' </summary>
        Property ClientId As Integer
        Property APIName As String
        Property APIUrl As String
        Property APIKey As String
    End Class
End Namespace
