Namespace TELTATRA.Business
    Public Class BLLookupItems
        Public Enum LookupTypes
            TaskManagerStatus
        End Enum
        Property Id As Long
        Property Description As String

        Private Shared ReadOnly Tables As New Dictionary(Of LookupTypes, String) From {{LookupTypes.TaskManagerStatus, "TM_TaskStatus"}}

        ''' The items of the type whose description contains the text; id Long.MaxValue: any item, else that one.
        Shared Function GetData(description As String, lookupTypes As BLLookupItems.LookupTypes, id As Long) As List(Of BLLookupItems)
            Return DataHelper.Query(Of BLLookupItems)("SELECT ID, Description FROM " & Tables(lookupTypes) & " WHERE ifnull(Description, '') LIKE ? AND ? IN (?, ID) ORDER BY Description", DataHelper.Contains(description), id, Long.MaxValue)
        End Function

        ''' The user's rights on the screens of the mobile app.
        Function GetMobileAccessLevelBasedOnUserId(userId As Long) As List(Of BL_WELMERIA_UI_AccessLevels)
            Return New BL_WELMERIA_UI_AccessLevels().GetWELMERIA_UI_AccessLevelData(userId, -1, BLSHLOK_UI.UI_Type.Mobile, 0, 0)
        End Function

        Property ParentId As Long

        ''' Parent 0: all.
        Function GetLookUpDataItems(lookupType As Integer, Optional pParentID As Long = 0) As List(Of BLLookupItems)
            Return DataHelper.Query(Of BLLookupItems)(LookupWindow.Source(lookupType) & " WHERE ? IN (0, ParentId) ORDER BY Description", lookupType, pParentID)
        End Function

        Function GetLookUpDataItemsPaging(technicianId As Integer, lookupType As Integer, parentId As Long, filterWhere As String, pageSize As Integer, pageIndex As Integer, ByRef recordCount As Long) As List(Of BLLookupItems)
            Dim count As Integer
            GetLookUpDataItemsPaging = DataHelper.Page(Of BLLookupItems)(LookupWindow.Source(lookupType) & " WHERE ? IN (0, ParentId) AND ifnull(Description, '') LIKE ?", pageIndex, pageSize, count, "Description", lookupType, parentId, DataHelper.Contains(filterWhere))
            recordCount = count
        End Function

        ''' The codes of the project's objects (pEstablishmentID 0: all of them, else that one).
        Function GetLookUpProjectObjectsCode(pProjectID As Long, pEstablishmentID As Long) As List(Of BLLookupItems)
            Return DataHelper.Query(Of BLLookupItems)("SELECT establishmentId AS Id, establishmentCode AS Description FROM Establishment WHERE entityId = ? AND ? IN (0, establishmentId) ORDER BY establishmentCode", pProjectID, pEstablishmentID)
        End Function

        ''' The first deactivated question of the checklist under the parent (0: at the top); Nothing where there is none.
        Function GetDeActiveCheckList(pServiceTypeId As Long, Optional pParentID As Long = 0) As BLLookupItems
            Return DataHelper.QueryFirst(Of BLLookupItems)("SELECT ID, Description, ParentId FROM CheckListConfig WHERE ID_PI_Checklist = ? AND ifnull(ParentId, 0) = ? AND NOT IsActive ORDER BY SortOrder, ID", pServiceTypeId, pParentID)
        End Function

        ''' The users the report template of the product is given to.
        Function GetTemplateUsers(templateId As Long, productId As Integer) As List(Of BLLookupItems)
            Return DataHelper.Query(Of BLLookupItems)("SELECT u.UserId AS Id, ifnull(EmployeeName, UserName) AS Description FROM RelatorioTemplateUsers t JOIN RelatorioTemplate USING (RelatorioTemplateId) JOIN Users u ON u.UserId = t.UserId WHERE RelatorioTemplateId = ? AND ProductId = ? ORDER BY Description", templateId, productId)
        End Function
    End Class
End Namespace
