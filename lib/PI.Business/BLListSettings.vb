Imports PI.Entity
Imports TELTATRA.Business

Namespace PI.Business
    Partial Public Class BLListSettings
        Inherits IdRecord(Of ListSettings)
        ''' An empty ListCode takes every list.
        Function GetAllListSettingsPaging(ClientID As Integer, Search As String, ListCode As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of ListSettings)
            Return JtPage("ClientID = ? AND ? IN ('', ListCode)", Search, jtStartIndex, jtPageSize, jtSorting, RecordCount, ClientID, If(ListCode, ""))
        End Function

        Function GetListSettingsById(ID As Integer) As ListSettings
            Return ById(ID)
        End Function

        ''' One setting per client, list and column (else 0).
        Function SaveListSettings(objData As ListSettings) As Integer
            If Rows("ClientID = ? AND ListCode = ? AND ColumnName = ? AND ID <> ?", objData.ClientID, objData.ListCode, objData.ColumnName, objData.ID).Any() Then Return 0
            Return Save(objData)
        End Function

        Function DeleteListSettingsById(ID As Integer) As Boolean
            Return Delete(ID)
        End Function

        ''' The client's visible columns of the list whose description contains filterCondition, in their order.
        Function GetColumnsByList(listId As ListSettings.ListType, clientId As Integer, languageId As Integer, verticalId As Integer, UserID As Integer, entityID As Long, objectID As Long, StartDate As String, EndDate As String, filterCondition As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of ListSettingsType)
            Return DataHelper.Page(Of ListSettingsType)("SELECT * FROM ListSettings WHERE ClientID = ? AND ListCode = ? AND IsVisible AND Description LIKE ? ORDER BY SortOrder, ID", pageIndex, pageSize, recordCount, Nothing, clientId, listId.ToString(), DataHelper.Contains(filterCondition))
        End Function

        ''' The client's columns of the list, those of the attributes family and of none (0), in their order.
        Function GetListSettings(clientId As Integer, languageId As Integer, verticalId As Integer, listCode As String, attributesFamilyId As Long) As List(Of PI.Entity.ListSettings)
            Return Rows("ClientID = ? AND ListCode = ? AND AttributesFamilyId IN (0, ?) ORDER BY SortOrder, ID", clientId, listCode, attributesFamilyId)
        End Function
    End Class
End Namespace
