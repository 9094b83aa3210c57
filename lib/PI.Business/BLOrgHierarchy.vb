Namespace PI.Business
    ''' A client's organisation units per business vertical (table OrgHierarchy); names and codes are unique, one unit is the top (ParentId 0).
    Public Class BLOrgHierarchy
        Inherits TELTATRA.Business.IdRecord(Of PI.Entity.OrgHierarchy)

        ''' The client's other units with the name or code: their count and "RecordAlreadyExists" (if any); orgCode gets the first one's code.
        Function CheckDuplicationForOrgHierarchy(clientID As Integer, orgName As String, orgId As Integer, ByRef orgCode As String, businessVerticalId As Long) As Tuple(Of Integer, String)
            Dim others = Rows("ClientId = ? AND BusinessVerticalId = ? AND ID <> ? AND (OrgName = ? OR OrgCode = ?)", clientID, businessVerticalId, orgId, orgName, orgCode)
            If others.Any() Then orgCode = others.First().OrgCode
            Return Tuple.Create(others.Count, If(others.Any(), "RecordAlreadyExists", Nothing))
        End Function

        ''' True where another unit is already the top one.
        Function CheckParentDuplication(clientID As Integer, orgId As Integer, businessVerticalId As Long) As Boolean
            Return Rows("ClientId = ? AND BusinessVerticalId = ? AND ID <> ? AND ParentId = 0", clientID, businessVerticalId, orgId).Any()
        End Function

        ''' 0 where the name or code is taken, or the unit to update is missing.
        Function SaveOrgHierarchy(orgHierarchy As PI.Entity.OrgHierarchy, clientId As Integer, verticalId As Integer, languageId As Integer, businessVerticalId As Long) As Long
            If CheckDuplicationForOrgHierarchy(clientId, orgHierarchy.OrgName, orgHierarchy.ID, orgHierarchy.OrgCode, businessVerticalId).Item1 > 0 Then Return 0
            orgHierarchy.ClientId = clientId : orgHierarchy.VerticalId = verticalId : orgHierarchy.LanguageId = languageId : orgHierarchy.BusinessVerticalId = businessVerticalId
            Return Save(orgHierarchy)
        End Function

        Function GetIdForOrgHierarchy(clientID As Integer, orgName As String, businessVerticalId As Long) As Long
            Return If(Rows("ClientId = ? AND OrgName = ? AND BusinessVerticalId = ?", clientID, orgName, businessVerticalId).FirstOrDefault()?.ID, 0)
        End Function

        Function GetOrgIdForEntity(clientID As Integer, entityId As Integer) As Long
            Return Convert.ToInt64(If(DataHelper.Scalar("SELECT OrgHierarchyId FROM Entity WHERE clientId = ? AND entityId = ?", clientID, entityId), 0))
        End Function

        Function GetAllOrganizationHierarchyList(clientId As Integer, businessVerticalId As Long) As List(Of PI.Entity.OrgHierarchy)
            Return Rows("ClientId = ? AND BusinessVerticalId = ? ORDER BY OrgName", clientId, businessVerticalId)
        End Function
    End Class
End Namespace
