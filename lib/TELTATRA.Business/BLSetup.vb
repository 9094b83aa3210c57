Namespace TELTATRA.Business
    ''' The setup; dbClientID_CH_TblClientBasic is the client the outside ERP knows.
    Public Class BLSetup
        Inherits ConfigRecord(Of BLSetup)
        Property SetupId As Long
        Property dbClientID_CH_TblClientBasic As Integer?
        Property CompanyName As String

        Shared Function setupInsert(setupEntity As BLSetup, pSetupId As Integer) As String
            ' The given SetupId overrides whatever the entity carries, so the save targets that
            ' setup row.
            setupEntity.SetupId = pSetupId
            Return SaveMessage(setupEntity, 0)
        End Function

        Shared Function GetSetupData() As List(Of BLSetup)
            ' The condition "1" is always true, so every setup row comes back.
            Return Rows("1")
        End Function
    End Class
End Namespace
