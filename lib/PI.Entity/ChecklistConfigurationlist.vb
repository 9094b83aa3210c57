Namespace PI.Entity
    Public Class ChecklistConfigurationlist
        ''' <summary>
        ''' The class does not create the list, so it is Nothing until a caller assigns one.
        ''' </summary>
        Property ChecklistConfigurations As List(Of ChecklistConfiguration)
    End Class
End Namespace
