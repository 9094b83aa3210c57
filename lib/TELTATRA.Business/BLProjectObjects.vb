Namespace TELTATRA.Business
    ''' An object (Establishment) of a project (Entity); a group object is the parent (parentId) of others.
    Public Class BLProjectObjects
        Property establishmentId As Long
        Property entityId As Long
        Property parentId As Long
        Property establishmentCode As String
        Property establishmentName As String

        ''' The objects with an open inspection of the technician (any technician where ? is 0).
        Friend Const Inspected = " IN (SELECT establishmentId FROM Schedule WHERE status IS NOT 'Completed' AND ? IN (0, inspectorId))"

        Friend Shared Function Find(where As String, ParamArray values As Object()) As List(Of BLProjectObjects)
            Return DataHelper.Query(Of BLProjectObjects)("SELECT * FROM Establishment WHERE entityId = ? AND " & where & " ORDER BY establishmentName", values)
        End Function

        ''' True where the object is already held by an establishment (group object) other than the one given.
        Function ObjectAlreadyInUse(projectObjectId As Long, establishmentId As Long) As Boolean
            Return DataHelper.Scalar("SELECT 1 FROM Establishment WHERE establishmentId = ? AND ifnull(parentId, 0) NOT IN (0, ?)", projectObjectId, establishmentId) IsNot Nothing
        End Function

        Shared Function GetNaturezaId(projectid As Integer) As Long
            Return CLng(If(DataHelper.Scalar("SELECT naturezaId FROM Entity WHERE entityId = ?", projectid), 0))
        End Function

        Shared Function GetProjectObjectForProjectIdforServiceExecution(ProjectId As Integer) As List(Of BLProjectObjects)
            Return GetProjectObjectsFilter(ProjectId, 0)
        End Function

        Shared Function GetProjectObjectsFilter(pProjectId As Integer, pTechnicoId As Integer) As List(Of BLProjectObjects)
            Return Find("establishmentId" & Inspected, pProjectId, pTechnicoId)
        End Function

        Shared Function DeleteProjectServices(projectServiceId As Integer) As Integer
            Return DataHelper.Execute("DELETE FROM ProjectServices WHERE ProjectServicesId = ?", projectServiceId)
        End Function

        ''' It and those under it, with their services, unless inspected; returns how many.
        Shared Function DeleteProjectObjects(projectObjectId As Integer) As Integer
            DeleteProjectObjects = DataHelper.Execute("DELETE FROM Establishment WHERE ? IN (establishmentId, parentId) AND establishmentId NOT IN (SELECT establishmentId FROM Schedule WHERE establishmentId IS NOT NULL)", projectObjectId)
            DataHelper.Execute("DELETE FROM ProjectServices WHERE ProjectObjectId NOT IN (SELECT establishmentId FROM Establishment)")
        End Function

        ''' Deletes its inspections not completed; returns how many.
        Shared Function DeleteProjectObjectsInSchedule(projectObjectId As Integer) As Integer
            Return DataHelper.Execute("DELETE FROM Schedule WHERE establishmentId = ? AND status IS NOT 'Completed'", projectObjectId)
        End Function

        Shared Function GetTechnicoWiseObject(projectId As Integer, technicoId As Integer) As List(Of BLProjectObjects)
            Return GetProjectObjectsFilter(projectId, technicoId)
        End Function

        Shared Function GetTechnicoWiseGO(projectId As Integer, technicoId As Integer) As List(Of BLProjectObjects)
            Return Find("establishmentId IN (SELECT parentId FROM Establishment WHERE establishmentId" & Inspected & ")", projectId, technicoId)
        End Function

        ''' The object's report of the report type the object is given; 0 where none.
        Shared Function GetMaintRelatorioId(ProjectObjectid As Integer) As Integer
            Return CInt(If(DataHelper.Scalar("SELECT min(ProjectRelatorioId) FROM ProjectRelatorio r JOIN Establishment o ON establishmentId = ProjectObjectId WHERE ProjectObjectId = ? AND r.RelatorioTypeId = o.relatorioTypeId", ProjectObjectid), 0))
        End Function
    End Class
End Namespace
