Namespace TELTATRA.Business
    ''' <summary>
    ''' One report in production with its project, employee and status; TargetDate is nullable, so
    ''' it may be absent.
    ''' </summary>
    Public Class BLReportsInProduction
        Property ProjectRelatorioId As Long
        Property ReportName As String
        Property ProjectId As Long
        Property ProjectName As String
        Property EmployeeName As String
        Property Status As String
        Property TargetDate As Date?
    End Class
End Namespace
