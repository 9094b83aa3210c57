Namespace PI.Business
    Public Class BLNatureza
        Inherits TELTATRA.Business.ConfigRecord(Of BLNatureza)
        Property NaturezaId As Integer
        Property Description As String

        Function GetAllNaturezas() As List(Of BLNatureza)
            Return Rows("1 ORDER BY Description")
        End Function

        Function SaveORUpdateNatureza(blnatureza As BLNatureza) As Long
            Return SaveRecord(blnatureza, CheckDuplicationForNatureza(blnatureza.Description, blnatureza.NaturezaId), Nothing)
        End Function

        Function GetNaturezaById(naturezaId As Integer) As BLNatureza
            Return ById(naturezaId).FirstOrDefault()
        End Function

        Function DeleteNatureza(naturezaId As Long) As String
            Return DeleteRecord(naturezaId)
        End Function

        Function CheckDuplicationForNatureza(description As String, naturezaId As Integer) As Integer
            Return CountOthers(naturezaId, "Description = ?", description)
        End Function

        Function GetPagingNaturezas(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLNatureza)
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function
    End Class
End Namespace
