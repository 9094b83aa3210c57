Namespace TELTATRA.Business
    Public Class RepStatusByTechnicoAndComericalFilter
        Inherits RepStatusByTechnicoFilter
        ''' <summary>
        ''' The manager id handed to CountReports; 0 means any manager.
        ''' </summary>
        Property GestorCommertialId As Long
    End Class
End Namespace
