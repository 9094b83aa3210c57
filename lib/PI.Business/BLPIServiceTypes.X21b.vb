Namespace PI.Business
    Partial Public Class BLPIServiceTypes
        ''' Saves the product (new where PIServiceTypeId is 0) as a menu with the code and image (none given: the stored one stays); description and code are unique within the client.
        Function CheckProductAsMenus(userId As Integer, verticalId As Integer, languageId As Integer, clientId As Integer, businessverticalsID As Long, attributeFamilyId As Long?, PIServiceTypeId As Integer, description As String, menuCode As String, menuImagePath As String) As String
            Dim menuImage = If(String.IsNullOrEmpty(menuImagePath), DataHelper.Scalar("SELECT MenuImage FROM PIServiceTypes WHERE PIServiceTypesId = ?", PIServiceTypeId), menuImagePath)
            Dim product As New PI.Entity.BLPIServiceTypes With {.PIServiceTypesId = PIServiceTypeId, .ClientId = clientId, .Code = menuCode, .Description = description, .MenuImage = menuImage}
            Return SaveMessage(product, CountOthers(PIServiceTypeId, "ClientId = ? AND (Description = ? OR Code = ?)", clientId, description, menuCode))
        End Function
    End Class
End Namespace
