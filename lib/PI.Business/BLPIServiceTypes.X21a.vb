Namespace PI.Business
    Partial Public Class BLPIServiceTypes
        ''' Not while a checklist or an inspection is of the product; its internal table records go with it.
        Function DeleteProduct(clientId As Integer, verticalId As Integer, languageId As Integer, id As Long) As Boolean
            If DataHelper.Scalar("SELECT (SELECT count(*) FROM Checklist WHERE PIServiceTypeId = ?) + (SELECT count(*) FROM Schedule WHERE productId = ?)", id, id) > 0 Then Return False
            If DataHelper.Execute("DELETE FROM PIServiceTypes WHERE PIServiceTypesId = ? AND ClientId = ?", id, clientId) = 0 Then Return False
            Call New BaseAttributes.BLDeleteInteranlTableRecords().DeleteProductRecords(id, "")
            Return True
        End Function
    End Class
End Namespace
