Namespace TELTATRA.Business
    ''' <summary>
    ''' Maps each integration type onto a BLICarIntegration.CarIntegartionSettings value;
    ''' SendReportToERP and Reports both take UploadDocument.
    ''' </summary>
    Public Enum ICarITGTypes
        Dispacher = BLICarIntegration.CarIntegartionSettings.SearchProcess
        SendReportToERP = BLICarIntegration.CarIntegartionSettings.UploadDocument
        Reports = BLICarIntegration.CarIntegartionSettings.UploadDocument
    End Enum
End Namespace
