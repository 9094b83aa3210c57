Namespace TELTATRA.Business
    ''' A menu the mobile app shows for a business vertical and UI type, for an entity and user (0: every one).
    Public Class BLMobileDynamicMenus
        Property MobileDynamicMenusId As Long
        Property BusinessVerticalsId As Long
        Property UIType As String
        Property EntityId As Long
        Property UserId As Integer
        Property MenuCode As String
        Property Description As String
        Property SortOrder As Integer

        Function GetMobileDynamicMenus(technicianId As Integer, uiType As String, businessVerticalsId As Long, entityId As Long) As List(Of BLMobileDynamicMenus)
            Return DataHelper.Query(Of BLMobileDynamicMenus)("SELECT * FROM MobileDynamicMenus WHERE BusinessVerticalsId = ? AND UIType = ? AND EntityId IN (0, ?) AND UserId IN (0, ?) ORDER BY SortOrder, MobileDynamicMenusId",
                businessVerticalsId, uiType, entityId, technicianId)
        End Function
    End Class
End Namespace
