Namespace TELTATRA.Business
    Public Class BLInvoiceReport
        Property Id As Long
        Property Code As String
        Property Name As String

        Friend Const ForProduct = "{0}Id IN (SELECT o.{0}Id FROM Establishment o JOIN Schedule s USING (establishmentId) WHERE productId = ?)"
        Private Const OfType = "entityId IN (SELECT entityId FROM Entity WHERE entityTypeId = ?)"

        ''' Entities or objects (tableName) of the entity (0: any) that meet the condition.
        Friend Shared Function Popup(Of T As New)(tableName As String, condition As String, page As Integer, size As Integer, ByRef count As Integer, filter As String, entityId As Long, ParamArray values As Object()) As List(Of T)
            Return DataHelper.Page(Of T)(String.Format("SELECT {0}Id AS Id, {0}Code AS Code, {0}Name AS Name FROM {0} WHERE {0}Name LIKE ? AND ? IN (0, entityId) AND " & condition, tableName), page, size, count, "Name", {CObj(DataHelper.Contains(filter)), entityId}.Concat(values).ToArray())
        End Function

        Function GetInvoiceObjectPopup(page As Integer, size As Integer, ByRef count As Integer, filter As String, productId As Long, entityId As Long) As List(Of BLInvoiceReport)
            Return Popup(Of BLInvoiceReport)("Establishment", ForProduct, page, size, count, filter, entityId, productId)
        End Function

        Function GetInvoiceEntityPopup(page As Integer, size As Integer, ByRef count As Integer, filter As String, productId As Long, entityId As Long) As List(Of BLInvoiceReport)
            Return Popup(Of BLInvoiceReport)("Entity", ForProduct, page, size, count, filter, entityId, productId)
        End Function

        Function GetEntityTypeByID(entityTypeId As Long) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT EntityType FROM EntityType WHERE EntityTypeId = ?", entityTypeId))
        End Function

        Function GetEntityByEntityTypeID(page As Integer, size As Integer, ByRef count As Integer, filter As String, typeId As Long, entityId As Long) As List(Of BLInvoiceReport)
            Return Popup(Of BLInvoiceReport)("Entity", OfType, page, size, count, filter, entityId, typeId)
        End Function

        Function GetObject(page As Integer, size As Integer, ByRef count As Integer, filter As String, typeId As Long, entityId As Long) As List(Of BLInvoiceReport)
            Return Popup(Of BLInvoiceReport)("Establishment", OfType, page, size, count, filter, entityId, typeId)
        End Function

        Function GetCounty(page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLInvoiceReport)
            Return DataHelper.Page(Of BLInvoiceReport)("SELECT CountyId AS Id, Name FROM County WHERE Name LIKE ?", page, size, count, "Name", DataHelper.Contains(filter))
        End Function

        Function GetReportList() As List(Of PIList)
            Return DataHelper.Query(Of PIList)("SELECT * FROM InvoiceReport ORDER BY Name")
        End Function
    End Class
End Namespace
