Namespace TELTATRA.Business
    Public Class RepStatusByTechnicoAndComerical
        Inherits RepStatusByTechnico
        Property GestorCommertialId As Long
        Property GestorName As String

        ''' <summary>
        ''' Passes the filter's manager id and adds GestorCommertialId to GROUP BY and ORDER BY, so
        ''' each technician's counts split per manager and status.
        ''' </summary>
        Overloads Shared Function GetData(filter As RepStatusByTechnicoAndComericalFilter) As List(Of RepStatusByTechnicoAndComerical)
            Return CountReports(Of RepStatusByTechnicoAndComerical)(filter, filter.GestorCommertialId, ", GestorCommertialId")
        End Function
    End Class
End Namespace
