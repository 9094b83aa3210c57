Namespace PI.Entity
    ''' A column of a KPI report, in a language.
    Public Class ReportColumn
        Property ReportColumnId As Long
        Property KpiId As Integer
        Property LanguageId As Integer
        Property ColumnName As String
        Property DisplayColumnName As String
        Property ColumnOrder As Integer
        Property IsFilter As Boolean
        Property IsAggregator As Boolean
        Property IsSummarize As Boolean
    End Class
End Namespace
