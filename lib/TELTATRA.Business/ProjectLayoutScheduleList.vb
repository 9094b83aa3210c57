Namespace TELTATRA.Business
    ''' <summary>
    ''' A project id with its layout activity executions, shaped like LayoutActivitesList.
    ''' </summary>
    Public Class ProjectLayoutScheduleList
        Property ProjectId As Long
        Property Activities As List(Of LayoutActivity)
    End Class
End Namespace
