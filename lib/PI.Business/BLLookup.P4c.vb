Namespace PI.Business
    Partial Public Class BLLookup
        Function GetLookUpGroupByColumns(clientId As Integer, languageId As Integer, verticalId As Integer, userId As Integer, listCode As String) As List(Of PI.Entity.Lookup)
            Return TELTATRA.Business.BLDynamicList.ListColumns(listCode).Select(Function(column, index) New PI.Entity.Lookup With {.Id = index + 1, .Name = column}).ToList()
        End Function
    End Class
End Namespace
