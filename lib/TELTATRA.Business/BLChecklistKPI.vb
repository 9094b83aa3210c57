Namespace TELTATRA.Business
    Public Class BLChecklistKPI
        Inherits IdRecord(Of ChecklistKPI)

        Function GetAllChecklistKPIPaging(cl As Integer, v As Long, q As String, i As Integer, n As Integer, o As String, ByRef c As Long) As List(Of ChecklistKPI)
            Return JtPage("ClientId = ? AND VerticalId = ?", q, i, n, o, c, cl, v)
        End Function

        Function GetChecklistKPIbyID(id As Integer) As ChecklistKPI
            Return ById(id)
        End Function

        Function SaveChecklistKPI(o As ChecklistKPI) As Long
            Return Save(o)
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
