Namespace TELTATRA.Business
    ''' An answer (row of ChecklistExecutionDetails) named in a list; IsDeleted once removed.
    Public Class ExecutionDetailsList
        Property ExecutionDetailsId As Long
        Property IsDeleted As Boolean
    End Class
End Namespace
