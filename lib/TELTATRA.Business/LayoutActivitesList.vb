Namespace TELTATRA.Business
    ''' <summary>
    ''' A project id with its list of layout activity executions.
    ''' </summary>
    Public Class LayoutActivitesList
        Property ProjectId As Long
        Property Activities As List(Of LayoutActivity)
    End Class
End Namespace
