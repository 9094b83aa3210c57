Namespace PI.Business
    ''' <summary>
    ''' BLNatureza is both the record type and its service. The inherited ConfigRecord helpers
    ''' (Rows, ById, SaveRecord, CountOthers, PageOf, DeleteRecord, DeleteRows) work on BLNatureza
    ''' rows, while the ClientMaster calls work on PI.Entity.Natureza.
    ''' </summary>
    Public Class BLNatureza
        Inherits TELTATRA.Business.ConfigRecord(Of BLNatureza)
        Property NaturezaId As Integer
        Property Description As String

        Function GetAllNaturezas() As List(Of BLNatureza)
            ' The condition text "1" matches every row, and the ORDER BY is appended to that text,
            ' so the list comes back sorted by Description.
            Return Rows("1 ORDER BY Description")
        End Function

        Function SaveORUpdateNatureza(blnatureza As BLNatureza) As Long
            ' The count of other naturezas that already carry this Description goes to SaveRecord
            ' with the record. For example, saving "Fire" while another row has "Fire" passes 1.
            Return SaveRecord(blnatureza, CheckDuplicationForNatureza(blnatureza.Description, blnatureza.NaturezaId), Nothing)
        End Function

        Function GetNaturezaById(naturezaId As Integer) As BLNatureza
            Return ById(naturezaId).FirstOrDefault()
        End Function

        Function DeleteNatureza(naturezaId As Long) As String
            Return DeleteRecord(naturezaId)
        End Function

        Function CheckDuplicationForNatureza(description As String, naturezaId As Integer) As Integer
            ' The record's own NaturezaId is handed to CountOthers so that row is set apart from
            ' the others when counting equal descriptions.
            Return CountOthers(naturezaId, "Description = ?", description)
        End Function

        Function GetPagingNaturezas(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLNatureza)
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function

        Function GetAllNaturezasPaging(ClientID As Integer, Search As String, jtStartIndex As Integer, jtPageSize As Integer, jtSorting As String, ByRef RecordCount As Long) As List(Of PI.Entity.Natureza)
            Return ClientMaster.Page(Of PI.Entity.Natureza)(ClientID, Search, jtStartIndex, jtPageSize, jtSorting, RecordCount)
        End Function

        ''' GetNaturezabyID is GetNaturezaById; its row goes out as the entity, read with all its columns.
        Shared Widening Operator CType(natureza As BLNatureza) As PI.Entity.Natureza
            ' A Nothing source converts to Nothing. Otherwise the entity is read again from the
            ' store by NaturezaId, so values changed on the BLNatureza but not yet saved are not
            ' in the result.
            Return If(natureza Is Nothing, Nothing, ClientMaster.ById(Of PI.Entity.Natureza)(natureza.NaturezaId))
        End Operator

        Function SaveNatureza(objData As PI.Entity.Natureza) As Long
            ' ClientMaster.Save receives the id, the client and the description from the entity.
            Return ClientMaster.Save(objData, objData.NaturezaId, objData.ClientId, objData.Description)
        End Function

        ''' <summary>
        ''' This overload differs from the Long one only by its parameter type. An Integer argument
        ''' resolves here and gets a Boolean from the DeleteRows count (any row deleted gives True);
        ''' a Long argument gets DeleteRecord's String instead.
        ''' </summary>
        Function DeleteNatureza(naturezaId As Integer) As Boolean
            Return DeleteRows(naturezaId) > 0
        End Function
    End Class
End Namespace
