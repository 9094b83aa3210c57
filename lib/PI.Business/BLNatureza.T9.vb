Namespace PI.Business
    Partial Public Class BLNatureza
        Function GetAllNaturezasPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Natureza)
            Return ClientMaster.Page(Of PI.Entity.Natureza)(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        End Function

        ''' GetNaturezabyID is GetNaturezaById; its row goes out as the entity, read with all its columns.
        Shared Widening Operator CType(natureza As BLNatureza) As PI.Entity.Natureza
            Return If(natureza Is Nothing, Nothing, ClientMaster.ById(Of PI.Entity.Natureza)(natureza.NaturezaId))
        End Operator

        Function SaveNatureza(objData As PI.Entity.Natureza) As Long
            Return ClientMaster.Save(objData, objData.NaturezaId, objData.ClientId, objData.Description)
        End Function

        Function DeleteNatureza(naturezaId As Integer) As Boolean
            Return DeleteRows(naturezaId) > 0
        End Function
    End Class
End Namespace
