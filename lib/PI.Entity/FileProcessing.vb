Namespace PI.Entity
    ''' A file imported for a KPI.
    Public Class FileProcessing
        Property FileProcessingId As Long
        Property KpiId As Integer
        Property KpiName As String
        Property TypeOfProcess As String
        Property FileName As String
        Property Status As String
        ''' <summary>
        ''' ProcessedDate is nullable, so it can stay Nothing; Status and TypeOfProcess are free
        ''' Strings with no fixed set of values here.
        ''' </summary>
        Property ProcessedDate As Date?
    End Class
End Namespace
