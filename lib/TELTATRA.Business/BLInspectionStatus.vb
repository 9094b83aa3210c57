Namespace TELTATRA.Business
    ''' <summary>
    ''' Reads and saves InspectionStatus rows through the IdRecord base class.
    ''' </summary>
    Public Class BLInspectionStatus
        Inherits IdRecord(Of InspectionStatus)

        Function GetAllInspectionStatusPaging(clientId As Integer, verticalId As Long, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of InspectionStatus)
            ' Search, paging and sorting go to JtPage, kept within the client and vertical.
            Return JtPage("ClientID = ? AND VerticalId = ?", search, jtStartIndex, jtPageSize, jtSorting, recordCount, clientId, verticalId)
        End Function

        Function GetInspectionStatusbyID(id As Integer) As InspectionStatus
            Return ById(id)
        End Function

        Function SaveInspectionStatus(status As InspectionStatus) As Long
            Return Save(status)
        End Function
    End Class

    ''' <summary>
    ''' A status description kept per client and vertical.
    ''' </summary>
    Public Class InspectionStatus
        Property ID As Long
        Property ClientID As Integer
        Property VerticalId As Long
        Property Description As String
    End Class
End Namespace
