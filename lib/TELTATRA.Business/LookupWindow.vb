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
    End Class
End Namespace
