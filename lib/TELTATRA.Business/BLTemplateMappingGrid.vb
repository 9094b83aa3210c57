Namespace TELTATRA.Business
    Public Class BLTemplateMappingGrid
        Property ViewName As String
        Property ColumnName As String

        Private Shared Function Columns(view As String) As List(Of BLTemplateMappingGrid)
            Return DataHelper.Query(Of BLTemplateMappingGrid)("SELECT m.name AS ViewName, c.name AS ColumnName FROM sqlite_master m, pragma_table_info(m.name) c WHERE m.name LIKE ?", view & "MappingView")
        End Function

        ''' Those of every mapping view.
        Function GetRelatorioMappingViews() As List(Of BLTemplateMappingGrid)
            ' The pattern "%" makes this cover every mapping view at once.
            Return Columns("%")
        End Function

        Function PIGetRelatorioMappingViews() As List(Of BLTemplateMappingGrid)
            Return Columns("Relatorio")
        End Function

        Function PIGetCertificateMappingViews() As List(Of BLTemplateMappingGrid)
            Return Columns("Certificate")
        End Function

        Function PIGetInvoiceMappingViews() As List(Of BLTemplateMappingGrid)
            Return Columns("Invoice")
        End Function
    End Class
End Namespace
