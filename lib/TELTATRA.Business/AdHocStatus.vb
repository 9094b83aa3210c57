Namespace TELTATRA.Business
    ''' <summary>
    ''' A status an ad hoc execution can have; BLAdHocExecution.Get_AdHocStatus lists these.
    ''' </summary>
    Public Class AdHocStatus
        Property AdHocStatusId As Integer
        Property Description As String
    End Class
End Namespace
