Namespace TELTATRA.Business
    Public Class BLDesignation
        Inherits ConfigRecord(Of BLDesignation)
        Property DesignationId As Long
        Property Description As String

        Function GetAllDesignations() As List(Of BLDesignation)
            ' The condition 1 holds for every row, so all designations are returned, sorted by
            ' Description.
            Return Rows("1 ORDER BY Description")
        End Function

        Function GetAllDesignationPaging(clientId As Integer, searchShowIn As String, search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.Designation)
            Dim count As Integer
            ' Assigning to the function name sets the result; sorting falls back to Description
            ' when jtSorting is Nothing, and ifnull lets designations without ShowIn be matched as
            ' ''.
            GetAllDesignationPaging = DataHelper.PageFrom(Of PI.Entity.Designation)("SELECT * FROM Designation WHERE ClientId = ? AND ifnull(ShowIn, '') LIKE ? AND Description LIKE ?", jtStartIndex, jtPageSize, count, If(jtSorting, "Description"), clientId, DataHelper.Contains(searchShowIn), DataHelper.Contains(search))
            ' PageFrom fills the Integer count, which is then widened into the Long recordCount.
            recordCount = count
        End Function

        Function GetDesignationbyID(pDesignationId As Integer) As PI.Entity.Designation
            Return DataHelper.QueryFirst(Of PI.Entity.Designation)("SELECT * FROM Designation WHERE DesignationId = ?", pDesignationId)
        End Function

        ''' Returns the designation's id; 0 where the client already has one of that description.
        Function SaveDesignation(designation As PI.Entity.Designation) As Integer
            If CountOthers(designation.DesignationId, "Description = ? AND ClientId = ?", designation.Description, designation.ClientId) > 0 Then Return 0
            ' CInt throws an OverflowException if the saved id exceeds the Integer range.
            Return CInt(DataHelper.Save("Designation", designation))
        End Function

        ''' Deletes designation id; its users take the designation replacementDesignationId.
        Function DeleteDesignation(pDesignationId As Integer, replacementDesignationId As Integer) As Boolean
            ' Users are reassigned only after the designation row was actually deleted; nothing
            ' changes when no row was.
            If DeleteRows(pDesignationId) = 0 Then Return False
            ' Every user still holding the removed id moves to the replacement.
            DataHelper.Execute("UPDATE Users SET DesignationId = ? WHERE DesignationId = ?", replacementDesignationId, pDesignationId)
            Return True
        End Function
    End Class
End Namespace
