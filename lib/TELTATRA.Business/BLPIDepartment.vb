Namespace TELTATRA.Business
    ''' <summary>
    ''' The shape of the PIDepartment rows that the department queries in BLPIServiceTypes read.
    ''' </summary>
    Public Class BLPIDepartment
        Property PIDepartmentId As Long
        Property Description As String
    End Class
End Namespace
