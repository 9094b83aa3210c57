Namespace TELTATRA.Business
    ''' A formula of a client and vertical; its terms are BLFormulaConfigDetails, FormulaPreview their text.
    Public Class BLFormulaConfigHeader
        Property FormulaHeaderId As Long
        Property ClientId As Integer
        Property Id_businessverticals As Long
        Property Description As String
        Property FormulaPreview As String
        Property ModifiedBy As Integer

        ''' <summary>
        ''' Shared start of the listing, the duplicate check and GetAllFormula, so clientId and the
        ''' vertical are always the first two parameters.
        ''' </summary>
        Private Const OfClient = "SELECT * FROM FormulaConfigHeader WHERE ClientId = ? AND Id_businessverticals = ?"

        Function GetFormulaConfigHeaderPagingData(clientId As Integer, id_businessverticals As Long, pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterContition As String) As List(Of BLFormulaConfigHeader)
            ' Headers of the client and vertical whose Description contains the filter text,
            ' sorted by Description.
            Return DataHelper.Page(Of BLFormulaConfigHeader)(OfClient & " AND Description LIKE ?", pageIndex, pageSize, recordCount, "Description", clientId, id_businessverticals, DataHelper.Contains(filterContition))
        End Function

        ''' A description is unique within the client and vertical.
        Private Shared Function SaveHeader(header As BLFormulaConfigHeader, ByRef messageKey As String) As Long
            ' The client query is wrapped as a subquery to count matches. Excluding the header's
            ' own id lets an update keep its description without being reported as a duplicate.
            If DataHelper.Scalar("SELECT count(*) FROM (" & OfClient & " AND Description = ? AND FormulaHeaderId <> ?)", header.ClientId, header.Id_businessverticals, header.Description, header.FormulaHeaderId) > 0 Then messageKey = "RecordAlreadyExists" : Return 0
            Dim formulaHeaderId = DataHelper.Save("FormulaConfigHeader", header)
            ' A Save result of 0 is reported as RecordNotFound.
            messageKey = If(formulaHeaderId = 0, "RecordNotFound", "RecordSavedSuccessfully")
            Return formulaHeaderId
        End Function

        Function InsertFormulaConfigHeader(pformulaConfigHeader As BLFormulaConfigHeader, ByRef messageKey As String) As Long
            ' Cleared so that Save adds a new header and the duplicate check compares it with
            ' every existing one.
            pformulaConfigHeader.FormulaHeaderId = 0
            Return SaveHeader(pformulaConfigHeader, messageKey)
        End Function

        Function UpdateFormulaConfigHeader(entity As BLFormulaConfigHeader, ByRef messageKey As String) As Long
            ' An id of 0 is refused rather than inserted.
            If entity.FormulaHeaderId = 0 Then messageKey = "RecordNotFound" : Return 0
            Return SaveHeader(entity, messageKey)
        End Function

        ''' Removes the formula with its terms; returns the formulas removed.
        Function DeleteFormulaConfigHeader(formulaHeaderId As Long) As Long
            ' The terms are removed before the header they belong to.
            DataHelper.Execute("DELETE FROM FormulaConfigDetails WHERE FormulaHeaderId = ?", formulaHeaderId)
            Return DataHelper.Execute("DELETE FROM FormulaConfigHeader WHERE FormulaHeaderId = ?", formulaHeaderId)
        End Function

        Function GetFormulaConfigHeader(formulaHeaderId As Long) As List(Of BLFormulaConfigHeader)
            Return DataHelper.Query(Of BLFormulaConfigHeader)("SELECT * FROM FormulaConfigHeader WHERE FormulaHeaderId = ?", formulaHeaderId)
        End Function

        ''' <summary>
        ''' Shared, so callers need no instance; sorted by Description.
        ''' </summary>
        Shared Function GetAllFormula(clientId As Integer, id_businessverticals As Long) As List(Of BLFormulaConfigHeader)
            Return DataHelper.Query(Of BLFormulaConfigHeader)(OfClient & " ORDER BY Description", clientId, id_businessverticals)
        End Function
    End Class
End Namespace
