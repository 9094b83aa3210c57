Namespace TELTATRA.Business
    Public Class BLTransparancyData
        Inherits ConfigRecord(Of BLTransparancyData)
        Property TransparancyDataId As Long
        Property UserId As Long
        Property UserName As String

        Function GetTransparancyUserId() As List(Of BLTransparancyData)
            Return Rows("1 ORDER BY UserName")
        End Function
    End Class
End Namespace
