Namespace TELTATRA.Business
    ''' <summary>
    ''' Currencies identified by a Code that must be unique; most members are Shared.
    ''' </summary>
    Public Class BLCurrency
        Inherits ConfigRecord(Of BLCurrency)
        Property CurrencyId As Long
        Property Code As String
        Property Description As String

        Shared Function GetCurrency(Optional pID As Long = 0) As List(Of BLCurrency)
            ' pID 0, the default, matches every currency through "? IN (0, CurrencyId)"; any other
            ' value matches only that id.
            Return Rows("? IN (0, CurrencyId)", pID)
        End Function

        Function GetAllCurrencies() As List(Of BLCurrency)
            Return Rows("1 ORDER BY Code")
        End Function

        Shared Function InsertCurrency(pData As BLCurrency, ByRef messageKey As String) As Long
            ' The code must be unique across all currencies, with the currency's own id left out.
            Return SaveRecord(pData, CountOthers(pData.CurrencyId, "Code = ?", pData.Code), messageKey)
        End Function

        Shared Function UpdateCurrency(pData As BLCurrency, ByRef messageKey As String) As Long
            Return InsertCurrency(pData, messageKey)
        End Function

        Shared Function GetPagingCurrency(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, Sorting As String) As List(Of BLCurrency)
            ' Sorting goes to PageOf as given, with no default column.
            Return PageOf(pageIndex, pageSize, recordCount, Sorting, filterCondition)
        End Function

        Shared Function DeleteCurrency(CurrencyID As Long) As Long
            ' Returns DeleteRows' count, which is 0 when nothing was deleted.
            Return DeleteRows(CurrencyID)
        End Function
    End Class
End Namespace
