Namespace TELTATRA.Business
    ''' An enterprise is a client (table Client); users reach the enterprises assigned to them and their own.
    Public Class BLEnterprise
        Inherits PI.Entity.Enterprise

        Shared Function GetEnterpriseById(Id As Integer) As BLEnterprise
            Return DataHelper.QueryFirst(Of BLEnterprise)("SELECT * FROM Client WHERE clientId = ?", Id)
        End Function

        Shared Function GetEnterpriseDetails() As List(Of BLEnterprise)
            Return DataHelper.Query(Of BLEnterprise)("SELECT * FROM Client ORDER BY clientName")
        End Function

        Shared Function InsertEnterprise(enterprise As BLEnterprise) As Boolean
            ' ClientId is cleared before BLClient.SaveEnterprise is called, with UpdatedBy as the
            ' second argument; the result is true when that call returns more than 0.
            enterprise.ClientId = 0
            Return New BLClient().SaveEnterprise(enterprise, enterprise.UpdatedBy) > 0
        End Function

        Shared Function UpdateEnterprise(enterprise As BLEnterprise) As Boolean
            ' AndAlso stops at ClientId 0 and returns False without calling SaveEnterprise.
            Return enterprise.ClientId <> 0 AndAlso New BLClient().SaveEnterprise(enterprise, enterprise.UpdatedBy) > 0
        End Function

        Shared Function GetEnterpriseByUser(userId As Integer) As List(Of BLEnterprise)
            ' UNION joins the assigned clients with the user's own client and drops duplicates, so
            ' a client appears once.
            Return DataHelper.Query(Of BLEnterprise)("SELECT * FROM Client WHERE clientId IN (SELECT ClientId FROM UserEnterprise WHERE UserId = ? UNION SELECT clientId FROM Users WHERE UserId = ?) ORDER BY clientName", userId, userId)
        End Function
    End Class
End Namespace
