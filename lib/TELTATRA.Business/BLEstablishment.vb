Namespace TELTATRA.Business
    Public Class BLEstablishment
        Property establishmentId As Long
        Property entityId As Long
        Property establishmentCode As String
        Property establishmentName As String

        ''' An object's code is its asset number.
        Shared Function GetPagingAssetNumberPopUp(page As Integer, size As Integer, ByRef count As Integer, filter As String) As List(Of BLEstablishment)
            Return DataHelper.Page(Of BLEstablishment)("SELECT * FROM Establishment WHERE establishmentCode LIKE ?", page, size, count, "establishmentCode", DataHelper.Contains(filter))
        End Function
    End Class
End Namespace
