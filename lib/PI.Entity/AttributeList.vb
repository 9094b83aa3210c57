Namespace PI.Entity
    Public Class AttributeList
        ''' <summary>
        ''' lstAttribute has no initializer, so it is Nothing until assigned.
        ''' </summary>
        Property lstAttribute As List(Of Attribute)
    End Class
End Namespace
