Namespace TELTATRA.Business
    Partial Public Class BLLookupItems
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
