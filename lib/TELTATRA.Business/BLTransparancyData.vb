Namespace TELTATRA.Business
    Public Class BLTransparancyData
        Inherits ConfigRecord(Of BLTransparancyData)
        Property TransparancyDataId As Long
        Property UserId As Long
        Property UserName As String

        Function GetTransparancyUserId() As List(Of BLTransparancyData)
            ' The condition "1" matches every row, and the ORDER BY sorts them by UserName.
            Return Rows("1 ORDER BY UserName")
        End Function

        Function GetTransparancyId(transparancyId As Long) As BLTransparancyData
            Return ById(transparancyId).FirstOrDefault()
        End Function

        ''' A user is listed once.
        Function SaveOrUpdateTransparancyData(transparancyUser As BLTransparancyData, ByRef messageKey As String) As Long
            ' The duplicate test is on UserId, with the record's own id passed along. SaveRecord
            ' fills messageKey by reference.
            Return SaveRecord(transparancyUser, CountOthers(transparancyUser.TransparancyDataId, "UserId = ?", transparancyUser.UserId), messageKey)
        End Function

        Function DeleteTransparancyUserId(pUserId As Long) As Long
            ' Deletes by UserId rather than TransparancyDataId and returns Execute's result.
            Return DataHelper.Execute("DELETE FROM TransparancyData WHERE UserId = ?", pUserId)
        End Function

        Function GetTransparancyExcel() As List(Of BLTransparancyData)
            ' The export uses the same full list, ordered by UserName.
            Return GetTransparancyUserId()
        End Function
    End Class
End Namespace
