Namespace TELTATRA.Business
    ''' <summary>
    ''' Holds a contract's ids and text fields. StartDate, ExpiryDate and ServiceDate are nullable,
    ''' so each can be unset instead of holding a default date.
    ''' </summary>
    Public Class Contracts
        Property ID As Long
        Property ClientId As Integer
        Property VerticalId As Integer
        Property EntityId As Long
        Property ContractTypeId As Long
        Property ContractStatusId As Long
        Property ContractNumber As String
        Property Description As String
        Property Email As String
        Property StartDate As Date?
        Property ExpiryDate As Date?
        Property ServiceDate As Date?
        Property BrandId As Long
        Property UserId As Integer
    End Class
End Namespace
