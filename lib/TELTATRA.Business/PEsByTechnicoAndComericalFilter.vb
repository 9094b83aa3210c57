Namespace TELTATRA.Business
    ''' 0 or Nothing: any.
    Public Class PEsByTechnicoAndComericalFilter
        ''' <summary>
        ''' Filters by TechnicoId, GestorCommertialId and PEStatusId, and by a FromDate to ToDate
        ''' range.
        ''' </summary>
        Property TechnicoId As Long
        Property GestorCommertialId As Long
        Property PEStatusId As Long
        Property FromDate As Date?
        Property ToDate As Date?
    End Class
End Namespace
