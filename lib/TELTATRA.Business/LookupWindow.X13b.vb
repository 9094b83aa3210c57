Namespace TELTATRA.Business
    Partial Public Class LookupWindow
        ''' The lookup window's items of the type; countryId and entityId (each 0: any) narrow them as their parent.
        Function GetLookUpWindowData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ByRef lookupType As Integer, filterDescription As String, Optional countryId As Long = 0, Optional entityId As Long = 0) As List(Of LookupWindow)
            Return GetLookupWindowInfo(lookupType, pageIndex, pageSize, recordCount, filterCondition, filterDescription, If(entityId = 0, countryId, entityId), False, 0)
        End Function
    End Class
End Namespace
