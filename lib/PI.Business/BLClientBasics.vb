Namespace PI.Business
    ''' <summary>
    ''' Reads client-level facts. It lists the enterprises a user may see, gives a client's code,
    ''' tells whether any product setting of a client has NIF validation on, and fetches enterprise
    ''' details through TELTATRA.Business.BLClient. Each method runs its own query, and no state is
    ''' kept between calls.
    ''' </summary>
    Public Class BLClientBasics
        ''' The user's enterprises (an administrator's: all), marked where assigned to the employee.
        Function GetAllEnterprise(UserId As Integer, EmployeeID As Integer, ByRef RecordCount As Long) As List(Of PI.Entity.EnterpriseDetails)
            ' A user whose IsAdmin is true sees every client. Any other user sees the clients
            ' listed for them in UserEnterprise plus their own clientId from Users. IsAssigned is
            ' computed for EmployeeID, so the list can mark another person's assignments.
            GetAllEnterprise = DataHelper.Query(Of PI.Entity.EnterpriseDetails)("SELECT clientId AS ClientId, ClientCode, clientName AS ClientName, EXISTS (SELECT 1 FROM UserEnterprise e WHERE e.UserId = ? AND e.ClientId = c.clientId) AS IsAssigned FROM Client c " &
                "WHERE (SELECT IsAdmin FROM Users WHERE UserId = ?) OR clientId IN (SELECT ClientId FROM UserEnterprise WHERE UserId = ? UNION SELECT clientId FROM Users WHERE UserId = ?) ORDER BY clientName", EmployeeID, UserId, UserId, UserId)
            ' RecordCount is the whole list's length, since this result is not paged.
            RecordCount = GetAllEnterprise.Count
        End Function

        Function GetClientCodebyClientID(ClientID As Integer) As String
            Return Convert.ToString(DataHelper.Scalar("SELECT ClientCode FROM Client WHERE clientId = ?", ClientID))
        End Function

        ''' True where one of the client's product settings asks for NIF validation.
        Function CheckNifValidationExists(clientId As Integer) As Boolean
            ' A single matching product setting is enough for True.
            Return CInt(DataHelper.Scalar("SELECT count(*) FROM ProductSettings WHERE ClientId = ? AND NifValidation", clientId)) > 0
        End Function

        Function GetEnterpriseInfo(clientId As Integer) As PI.Entity.Enterprise
            Return New TELTATRA.Business.BLClient().GetEnterprisebyId(clientId)
        End Function
    End Class
End Namespace
