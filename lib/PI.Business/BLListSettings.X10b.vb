Namespace PI.Business
    Partial Public Class BLListSettings
        ''' The client's columns of the list, those of the attributes family and of none (0), in their order.
        Function GetListSettings(clientId As Integer, languageId As Integer, verticalId As Integer, listCode As String, attributesFamilyId As Long) As List(Of PI.Entity.ListSettings)
            Return Rows("ClientID = ? AND ListCode = ? AND AttributesFamilyId IN (0, ?) ORDER BY SortOrder, ID", clientId, listCode, attributesFamilyId)
        End Function
    End Class
End Namespace
