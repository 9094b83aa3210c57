Namespace TELTATRA.Business
    Partial Public Class BLEmployeeBasics
        Property dbEmployeeId As Long
        Property dbUserName As String
        Property UserToken As String

        ''' The user with the name and password, of the client (0: any); empty where none matches.
        Function GetValidEmployeeDetail(userName As String, password As String, pClientId As Integer) As List(Of BLEmployeeBasics)
            Return DataHelper.Query(Of BLEmployeeBasics)("SELECT *, UserId AS dbEmployeeId, UserName AS dbUserName FROM Users WHERE UserName = ? AND Password = ? AND ? IN (0, clientId)", userName, password, pClientId)
        End Function
    End Class
End Namespace
