Namespace TELTATRA.Business
    ''' <summary>
    ''' One imported line: a user name with its whole-number Objective, tied to its import by
    ''' QuarterlyObjectiveImportId.
    ''' </summary>
    Public Class QuarterlyObjectiveImportDetails
        Property QuarterlyObjectiveImportDetailsId As Long
        Property QuarterlyObjectiveImportId As Long
        Property UserName As String
        Property Objective As Integer
    End Class
End Namespace
