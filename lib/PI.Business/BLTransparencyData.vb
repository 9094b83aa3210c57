Namespace PI.Business
    ''' A client's published transparency figures (table TransparencyData).
    Public Class BLTransparencyData
        Inherits TELTATRA.Business.IdRecord(Of PI.Entity.TransparencyData)

        ''' <summary>
        ''' Only the client's rows are paged; the search, paging and sorting values go to the
        ''' inherited JtPage, which fills recordCount.
        ''' </summary>
        Function GetAllTransparencyDataPaging(clientId As Integer, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.TransparencyData)
            Return JtPage("ClientId = ?", search, jtStartIndex, jtPageSize, jtSorting, recordCount, clientId)
        End Function

        Function GetTransparencyDatabyID(id As Integer) As PI.Entity.TransparencyData
            Return ById(id)
        End Function

        ''' New rows are dated now.
        Function SaveTransparencyData(data As PI.Entity.TransparencyData) As Long
            ' The row's current CreatedDate is handed to the helper, and this runs before Save, so
            ' the stored row carries the date the helper returns.
            data.CreatedDate = TELTATRA.Business.BaseBusiness.GetCurrentDateTime(data.CreatedDate)
            Return Save(data)
        End Function

        ''' <summary>
        ''' Removes the row through the inherited Delete and passes on its Boolean result.
        ''' </summary>
        Function DeleteTransparencyData(id As Integer) As Boolean
            Return Delete(id)
        End Function
    End Class
End Namespace
