Namespace PI.Entity
    Public Class ContractType
        ''' <summary>
        ''' ContractTypeId and VerticalId are Longs, while ClientId is an Integer.
        ''' </summary>
        Property ContractTypeId As Long
        Property ClientId As Integer
        Property VerticalId As Long
        Property Description As String
    End Class
End Namespace
