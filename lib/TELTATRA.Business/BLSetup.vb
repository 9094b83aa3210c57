Namespace TELTATRA.Business
    ''' The installation's setup (table Setup): dbClientID_CH_TblClientBasic is the client whose ERP (MS-CAR) clients are searched.
    Public Class BLSetup
        Property SetupId As Long
        Property dbClientID_CH_TblClientBasic As Integer?

        Shared Function GetSetupData() As List(Of BLSetup)
            Return DataHelper.Query(Of BLSetup)("SELECT * FROM Setup ORDER BY SetupId")
        End Function
    End Class
End Namespace
