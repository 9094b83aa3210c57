Namespace TELTATRA.Business
    Public Class BLCompanyUsers
        Inherits ConfigRecord(Of BLCompanyUsers)
        Property CompanyUsersId As Long
        Property EmployeeId As Integer
        Property ClientbasicsId As Integer
        Property CreatedUserId As Integer

        ''' One row per employee and company: saving the pair again updates it. Returns the id.
        Function SaveOrUpdateCompanyUsers(pEmployeeId As Integer, pClientbasicsId As Integer, pCreatedUserId As Integer) As Long
            ' Sums the ids of the pair's rows: with one row the sum is its id, and with none it is
            ' 0.
            Dim existingId = Rows("EmployeeId = ? AND ClientbasicsId = ?", pEmployeeId, pClientbasicsId).Sum(Function(row) row.CompanyUsersId)
            ' The looked-up id is passed in the new record, so a repeated pair is saved onto its
            ' existing row, where only CreatedUserId can change.
            Return DataHelper.Save("CompanyUsers", New BLCompanyUsers With {.CompanyUsersId = existingId, .EmployeeId = pEmployeeId, .ClientbasicsId = pClientbasicsId, .CreatedUserId = pCreatedUserId})
        End Function
    End Class
End Namespace
