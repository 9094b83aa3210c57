Namespace TELTATRA.Business
    Public Class BLCheckListConfiqObser
        Property ID As Long
        Property ID_PI_ChecklistConfiguration As Long
        Property ColumnName As String
        Property SortOrder As Integer

        ''' <summary>
        ''' Gives the configuration's columns in SortOrder. An id with no columns gives an empty
        ''' list.
        ''' </summary>
        Function GetObsColumns(configurationId As Integer) As List(Of BLCheckListConfiqObser)
            Return DataHelper.Query(Of BLCheckListConfiqObser)("SELECT * FROM CheckListConfiqObser WHERE ID_PI_ChecklistConfiguration = ? ORDER BY SortOrder", configurationId)
        End Function

        ''' Saves each column to the node (new while ID is 0); gives the number saved, 0 for an unknown node.
        Function InsertServiceConfiqObsColumns(configurationId As Integer, columns As List(Of BLCheckListConfiqObser)) As Long
            ' The check runs before anything changes, so columns sent for an unknown configuration
            ' are neither relinked nor saved.
            If New BLCheckListConfig().GetChecklistConfigurationData(configurationId) Is Nothing Then Return 0
            ' Every column is tied to this configuration, whatever node it carried before.
            columns.ForEach(Sub(c) c.ID_PI_ChecklistConfiguration = configurationId)
            ' Each column is saved in turn and counted where Save gives a nonzero id. A failed
            ' save does not stop the rest.
            Return columns.LongCount(Function(c) DataHelper.Save("CheckListConfiqObser", c) <> 0)
        End Function
    End Class
End Namespace
