Namespace PI.Entity
    ''' A file type that feeds a KPI.
    Public Class KpiMapping
        Property KpiMappingId As Long
        Property KpiId As Integer
        Property KpiName As String
        Property FileTypeId As Long
        Property FileTypeDescription As String
    End Class
End Namespace
