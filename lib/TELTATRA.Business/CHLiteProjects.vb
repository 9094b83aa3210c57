Namespace TELTATRA.Business
    Public Class CHLiteProjects
        Inherits PI.Entity.Transactions.Schedule
        Property entityId As Long
        Property entityName As String
        Property establishmentName As String
        Property checklistName As String

        ''' Inspections with their project (entity), object (establishment) and checklist.
        Protected Const Inspections = " FROM Schedule JOIN Establishment USING (establishmentId) JOIN Entity USING (entityId) LEFT JOIN Checklist USING (checklistId) WHERE "

        Private Shared Function Open(columns As String, where As String, ParamArray values As Object()) As List(Of CHLiteProjects)
            ' IFNULL(?, inspectorId) makes a Nothing technician match every inspector; the
            ' technician must be the first value, before the condition's own parameters; IS NOT
            ' also keeps rows whose status is null.
            Return DataHelper.Query(Of CHLiteProjects)("SELECT DISTINCT " & columns & Inspections & "IFNULL(?, inspectorId) = inspectorId AND status IS NOT 'Completed' AND " & where, values)
        End Function

        Shared Function GetProjectNameLITEForPI(technicianId As Long) As List(Of CHLiteProjects)
            ' The condition 1 adds no filter: every project with an open inspection of the
            ' technician.
            Return Open("entityId, entityName", "1", technicianId)
        End Function

        Shared Function GetProjectNameBasedTipo(technicianId As Long?, tipo As Integer) As List(Of CHLiteProjects)
            ' technicianId is nullable here, so Nothing lists projects of every inspector.
            Return Open("entityId, entityName", "entityTypeId = ?", technicianId, tipo)
        End Function

        Shared Function GetProjectNameLITE(technicianId As Long) As List(Of CHLiteProjects)
            Return GetProjectNameLITEForPI(technicianId)
        End Function

        Shared Function GetClientProj(technicianId As Long) As List(Of CHLiteProjects)
            ' Project 0 matches every project; the optional defaults give page 1 of up to 999999
            ' rows.
            Return GetClientProjPI(technicianId, 0)
        End Function

        Shared Function GetClientProjPI(technicianId As Long, projectId As Integer, Optional page As Integer = 1, Optional size As Integer = 999999, Optional ByRef recordCount As Integer = 0, Optional filter As String = "") As List(Of CHLiteProjects)
            ' Unlike Open, inspectorId = ? has no null fallback; rows are sorted by scheduleDate,
            ' and IFNULL lets objects without a name still be compared with the filter pattern.
            Return DataHelper.Page(Of CHLiteProjects)("SELECT *" & Inspections & "inspectorId = ? AND status IS NOT 'Completed' AND ? IN (0, entityId) AND IFNULL(establishmentName, '') LIKE ?", page, size, recordCount, "scheduleDate", technicianId, projectId, DataHelper.Contains(filter))
        End Function

        Shared Function GetClientProjWithOnlyProjectObjectAndcheckListForPI(technicianId As Long, projectId As Integer) As List(Of CHLiteProjects)
            ' Each distinct project, object and checklist combination of the technician's open
            ' inspections.
            Return Open("entityId, entityName, establishmentId, establishmentName, checklistId, checklistName", "? IN (0, entityId)", technicianId, projectId)
        End Function
    End Class
End Namespace
