Namespace TELTATRA.Business
    ''' 0 or Nothing: any.
    Public Class RepStatusByTechnicoFilter
        Property TechnicoId As Long
        ''' <summary>
        ''' Nothing becomes '' here and '9' in ToDate, leaving that end open.
        ''' </summary>
        Property FromDate As Date?
        Property ToDate As Date?
    End Class
End Namespace
