Namespace TELTATRA.Business
    Partial Public Class BLEnterprise
        Shared Function GetEnterpriseById(Id As Integer) As BLEnterprise
            Return DataHelper.QueryFirst(Of BLEnterprise)("SELECT * FROM Client WHERE clientId = ?", Id)
        End Function

        Shared Function GetEnterpriseDetails() As List(Of BLEnterprise)
            Return DataHelper.Query(Of BLEnterprise)("SELECT * FROM Client ORDER BY clientName")
        End Function
    End Class
End Namespace
