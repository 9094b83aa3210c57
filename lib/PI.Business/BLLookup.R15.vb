Imports PI.Entity

Namespace PI.Business
    Partial Public Class BLLookup
        ''' Every column of each list ListSettings.ListType names.
        Function GetListSettingsColumns() As List(Of ListSettingsType)
            Return [Enum].GetNames(GetType(ListSettings.ListType)).SelectMany(Function(listCode) TELTATRA.Business.BLDynamicList.ListColumns(listCode).Select(Function(column) New ListSettingsType With {.ListCode = listCode, .ColumnName = column})).ToList()
        End Function
    End Class
End Namespace
