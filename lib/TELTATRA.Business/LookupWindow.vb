Namespace TELTATRA.Business
    ''' A row of a lookup window: id, code and text.
    Public Class LookupWindow
        Property Id As Long
        Property Code As String
        Property Description As String

        ''' The entities, for the app to pick from offline.
        Function GetOfflineEntities() As List(Of LookupWindow)
            Return DataHelper.Query(Of LookupWindow)("SELECT entityId AS Id, entityCode AS Code, entityName AS Description FROM Entity ORDER BY entityName")
        End Function

        ''' Lookup types: 1 entities, 2 objects (parent: entity), 3 payment methods, 4 VAT rates, 5 corrective actions (parent: group); others: the Lookup rows of the type. Binds lookupType first.
        Friend Shared Function Source(lookupType As Integer) As String
            Dim table = Choose(lookupType, "SELECT entityId, entityCode, entityName, 0, entityTypeId FROM Entity", "SELECT establishmentId, establishmentCode, establishmentName, entityId, objectTypeId FROM Establishment",
                "SELECT PaymentMethodId, PICode, Description, 0, 0 FROM PaymentMethod", "SELECT TaxRateId, ERPCode, Description, 0, 0 FROM TaxRate", "SELECT CorrectiveActionsId, '', Description, CorrectiveActionsGroupId, 0 FROM CorrectiveActions")
            Return "SELECT * FROM (SELECT Id, Name AS Code, Description, 0 AS ParentId, 0 AS ObjectTypeId FROM Lookup WHERE LookupType = ? AND " & If(table Is Nothing, "1", "0 UNION ALL " & table) & ")"
        End Function

        ''' Code contains filterCondition, text filterDescription; parent and object type 0: any.
        Function GetLookupWindowInfo(lookupType As Integer, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, filterDescription As String, parentId As Long, isCredit As Boolean, objectTypeId As Long) As List(Of LookupWindow)
            Return DataHelper.Page(Of LookupWindow)(Source(lookupType) & " WHERE ifnull(Code, '') LIKE ? AND ifnull(Description, '') LIKE ? AND ? IN (0, ParentId) AND ? IN (0, ObjectTypeId)", pageIndex, pageSize, recordCount, "Description",
                lookupType, DataHelper.Contains(filterCondition), DataHelper.Contains(filterDescription), parentId, objectTypeId)
        End Function

        ''' The lookup window's items of the type; countryId and entityId (each 0: any) narrow them as their parent.
        Function GetLookUpWindowData(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String, ByRef lookupType As Integer, filterDescription As String, Optional countryId As Long = 0, Optional entityId As Long = 0) As List(Of LookupWindow)
            Return GetLookupWindowInfo(lookupType, pageIndex, pageSize, recordCount, filterCondition, filterDescription, If(entityId = 0, countryId, entityId), False, 0)
        End Function
    End Class
End Namespace
