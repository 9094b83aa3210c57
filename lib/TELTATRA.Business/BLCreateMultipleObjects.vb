Namespace TELTATRA.Business
    ''' A project's objects of one type: how many and the last code given, to create more from.
    Public Class BLCreateMultipleObjects
        Property ObjectTypeId As Integer
        Property ObjectCount As Integer
        Property LastObjectCode As String

        Function GetCreateMultipleObjects(pProjectId As Long) As List(Of BLCreateMultipleObjects)
            Return DataHelper.Query(Of BLCreateMultipleObjects)("SELECT ifnull(objectTypeId, 0) AS ObjectTypeId, count(*) AS ObjectCount, max(establishmentCode) AS LastObjectCode FROM Establishment WHERE entityId = ? GROUP BY 1", pProjectId)
        End Function
    End Class
End Namespace
