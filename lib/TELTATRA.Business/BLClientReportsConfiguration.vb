Namespace TELTATRA.Business
    ''' Which report format a client's product and checklist use; IsDefault marks the defaults.
    Public Class BLClientReportsConfiguration
        Property ClientReportsConfigurationId As Long
        Property ClientId As Integer
        Property ProductId As Integer
        Property CheckListId As Integer
        Property ID_ReportFormats As Integer
        Property IsDefault As Boolean
    End Class
End Namespace
