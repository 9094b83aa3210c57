Namespace TELTATRA.Business
    Public Class BLInspectionStatus
        Inherits IdRecord(Of InspectionStatus)

        Function GetAllInspectionStatusPaging(cl As Integer, v As Long, q As String, i As Integer, n As Integer, o As String, ByRef c As Long) As List(Of InspectionStatus)
            Return JtPage("ClientID = ? AND VerticalId = ?", q, i, n, o, c, cl, v)
        End Function

        Function GetInspectionStatusbyID(id As Integer) As InspectionStatus
            Return ById(id)
        End Function

        Function SaveInspectionStatus(o As InspectionStatus) As Long
            Return Save(o)
        End Function
    End Class

    Public Class InspectionStatus
        Property ID As Long
        Property ClientID As Integer
        Property VerticalId As Long
        Property Description As String
    End Class
End Namespace
