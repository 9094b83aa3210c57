Namespace TELTATRA.Business
    ''' <summary>
    ''' Report types, which sub-templates and objects refer to through RelatorioTypeId.
    ''' </summary>
    Public Class BLRelatorioType
        Inherits ConfigRecord(Of BLRelatorioType)
        Property RelatorioTypeId As Long
        Property Description As String

        Shared Function GetAllRelatorioTypes() As List(Of BLRelatorioType)
            ' The condition 1 is always true, so every type is returned, sorted by description.
            Return Rows("1 ORDER BY Description")
        End Function
    End Class
End Namespace
