Namespace TELTATRA.Business
    Public Class BLSpecificationManagement
        Property SpecificationManagementId As Long
        Property ChecklistId As Long
        Property Description As String

        Shared Function GetSpecificationList(checklistId As Long) As List(Of BLSpecificationManagement)
            ' Returns every specification row of the checklist. There is no ORDER BY, so the order
            ' is whatever the database returns.
            Return DataHelper.Query(Of BLSpecificationManagement)("SELECT * FROM SpecificationManagement WHERE ChecklistId = ?", checklistId)
        End Function
    End Class
End Namespace
