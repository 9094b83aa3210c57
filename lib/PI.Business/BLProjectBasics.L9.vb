Namespace PI.Business
    Partial Public Class BLProjectBasics
        ''' The projects of the ids that belong to the user's client.
        Function GetBulkProjectbyIds(userId As Integer, ids() As Integer) As List(Of PI.Entity.ProjectBasics)
            Return DataHelper.Query(Of PI.Entity.ProjectBasics)("SELECT * FROM Entity WHERE clientId = (SELECT clientId FROM Users WHERE UserId = ?) AND entityId IN (" & String.Join(", ", ids.Select(Function(id) "?")) & ") ORDER BY entityId",
                                                               {CObj(userId)}.Concat(ids.Cast(Of Object)).ToArray())
        End Function
    End Class
End Namespace
