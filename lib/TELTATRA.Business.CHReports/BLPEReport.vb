Namespace TELTATRA.Business.CHReports
    ''' A PE (project object) with its inspections; as a filter: ProjectId and PEStatusId (0: any).
    Public Class BLPEReport
        Property ProjectId As Long
        Property PEStatusId As Long
        Property PEId As Long
        Property PEName As String
        Property Inspections As Integer

        Shared Function GetPEReport(filter As BLPEReport) As List(Of BLPEReport)
            Return DataHelper.Query(Of BLPEReport)("SELECT establishmentId AS PEId, establishmentName AS PEName, entityId AS ProjectId, PEStatusId, " &
                "(SELECT count(*) FROM Schedule i WHERE i.establishmentId = o.establishmentId) AS Inspections FROM Establishment o " &
                "WHERE ? IN (0, entityId) AND ? IN (0, PEStatusId) ORDER BY establishmentName", filter.ProjectId, filter.PEStatusId)
        End Function
    End Class
End Namespace
