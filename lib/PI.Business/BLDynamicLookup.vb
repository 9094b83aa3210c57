Namespace PI.Business
    Public Class BLDynamicLookup
        ''' Another value of the client's list with that description.
        Function isExistsDynamicLookup(lookup As TELTATRA.Business.DynamicLookup) As Boolean
            Return DataHelper.Scalar("SELECT count(*) FROM DynamicLookup WHERE DynamicLookupId <> ? AND ClientId = ? AND LookupTypeId = ? AND Description = ?", lookup.DynamicLookupId, lookup.ClientId, lookup.LookupTypeId, lookup.Description) > 0
        End Function

        ''' The new id; 0 where the value exists.
        Function SaveDynamicLookup(lookup As TELTATRA.Business.DynamicLookup) As Long
            Return If(isExistsDynamicLookup(lookup), 0, DataHelper.Insert("DynamicLookup", lookup))
        End Function

        ''' The id; 0 where the value exists or no row has the id.
        Function UpdateDynamicLookup(lookup As TELTATRA.Business.DynamicLookup) As Long
            Return If(Not isExistsDynamicLookup(lookup) AndAlso DataHelper.Update("DynamicLookup", lookup) > 0, lookup.DynamicLookupId, 0)
        End Function
    End Class
End Namespace
