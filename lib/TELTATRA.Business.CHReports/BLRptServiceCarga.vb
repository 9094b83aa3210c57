Namespace TELTATRA.Business.CHReports
    ''' Per technician (filter: TechnicoId, 0: any, and period) the inspections not cancelled and their checklists' Carga.
    Public Class BLRptServiceCarga
        Property TechnicoId As Long
        Property TechnicoName As String
        Property FromDate As Date?
        Property ToDate As Date?
        Property ServiceCount As Integer
        Property Carga As Decimal

        ''' <summary>
        ''' Groups the technician's inspections by inspectorId, with TechnicoId 0 meaning any
        ''' technician. The LEFT JOINs keep inspections that have no checklist or user. total()
        ''' gives 0.0 rather than NULL where no Carga exists. IS NOT keeps rows whose status is
        ''' NULL. Missing bounds become '' and '9', so an absent bound leaves that side open. An
        ''' undated inspection passes only when there is no FromDate.
        ''' </summary>
        Shared Function GetServiceCarga(filter As BLRptServiceCarga) As List(Of BLRptServiceCarga)
            Return DataHelper.Query(Of BLRptServiceCarga)("SELECT inspectorId AS TechnicoId, u.UserName AS TechnicoName, count(*) AS ServiceCount, total(c.Carga) AS Carga FROM Schedule s LEFT JOIN Checklist c USING (checklistId) " &
                "LEFT JOIN Users u ON u.UserId = inspectorId WHERE ? IN (0, inspectorId) AND status IS NOT 'Cancelled' AND ifnull(date(scheduleDate), '') BETWEEN ifnull(date(?), '') AND ifnull(date(?), '9') GROUP BY inspectorId ORDER BY TechnicoName",
                filter.TechnicoId, filter.FromDate, filter.ToDate)
        End Function
    End Class
End Namespace
