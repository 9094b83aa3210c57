Namespace TELTATRA.Business
    ''' <summary>
    ''' Checklist KPI records: each method passes its arguments to an inherited IdRecord member and
    ''' returns that member's result unchanged.
    ''' </summary>
    Public Class BLChecklistKPI
        Inherits IdRecord(Of ChecklistKPI)

        Function GetAllChecklistKPIPaging(clientId As Integer, verticalId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of ChecklistKPI)
            ' clientId and verticalId bind, in that order, to the two placeholders, so the page
            ' holds one client's KPIs for one vertical; recordCount is handed on by reference.
            Return JtPage("ClientId = ? AND VerticalId = ?", search, jtStartIndex, jtPageSize, jtSorting, recordCount, clientId, verticalId)
        End Function

        Function GetChecklistKPIbyID(id As Integer) As ChecklistKPI
            Return ById(id)
        End Function

        Function SaveChecklistKPI(kpi As ChecklistKPI) As Long
            Return Save(kpi)
        End Function

        Function DeleteChecklistKPI(id As Integer) As Boolean
            Return Delete(id)
        End Function
    End Class

    Public Class ChecklistKPI
        Property ID As Long
        Property ClientId As Integer
        Property VerticalId As Long
        Property ChecklistId As Long
        Property Description As String
        Property Target As Decimal
    End Class
End Namespace
