Namespace PI.Business
    Public Class BLInternalTableAttributes
        ''' The dynamic attributes recorded on the row with that id.
        Function GetAttributesValuesbyInternalTableID(id As Long) As List(Of PI.Entity.InternalTableAttributes)
            Return DataHelper.Query(Of PI.Entity.InternalTableAttributes)("SELECT * FROM DynamicAttributes WHERE ObjectId = ? ORDER BY AttributeName", id)
        End Function
    End Class
End Namespace
