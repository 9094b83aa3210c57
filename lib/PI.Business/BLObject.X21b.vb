Namespace PI.Business
    Partial Public Class BLObject
        ''' The consents the object's contacts gave (table ConsentData), newest first unless sorted.
        Function GetConsentDataPaging(objectId As Long, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef recordCount As Long) As List(Of PI.Entity.ConsentData)
            Dim count As Integer
            GetConsentDataPaging = DataHelper.PageFrom(Of PI.Entity.ConsentData)("SELECT * FROM ConsentData WHERE ObjectId = ?", jtStartIndex, jtPageSize, count, If(jtSorting, "ConsentDate DESC"), objectId)
            recordCount = count
        End Function
    End Class
End Namespace
