Imports PI.Entity

Namespace TELTATRA.Business
    ''' <summary>
    ''' Values of the client's internal tables, read through the IdRecord base class.
    ''' </summary>
    Public Class BLInternalTables
        Inherits IdRecord(Of InternalTables)

        ''' The client's values of the internal table parentId whose description contains the filter.
        Function GetAllInternalTablesByMasterID(clientId As Integer, languageId As Integer, verticalId As Integer, filterCondition As String, pageSize As Integer, pageIndex As Integer, parentId As Long, ByRef recordCount As Long) As List(Of InternalTables)
            ' pageIndex counts from 1 and becomes JtPage's start offset: pageIndex 3 with pageSize
            ' 20 starts at 40, and 0 or less reads as 1. Rows are sorted by Description.
            Return JtPage("ClientId = ? AND ParentId = ?", filterCondition, (Math.Max(pageIndex, 1) - 1) * pageSize, pageSize, "Description", recordCount, clientId, parentId)
        End Function

        Function GetInternalTableValuebyId(id As Long) As InternalTables
            Return ById(id)
        End Function
    End Class
End Namespace
