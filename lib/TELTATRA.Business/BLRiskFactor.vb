Namespace TELTATRA.Business
    ''' A risk factor, or a scale value (RiskScale) with its factor.
    Public Class BLRiskFactor
        Inherits ConfigRecord(Of BLRiskFactor)
        ''' <summary>
        ''' ScaleId and ScaleValue are filled only for rows read with RiskScale joined, as
        ''' GetAllRiskFactorScale reads them.
        ''' </summary>
        Property RiskFactorId As Integer
        Property Code As Integer
        Property Description As String
        Property ScaleId As Integer
        Property ScaleValue As String

        Shared Function GetAllRiskFactor() As List(Of BLRiskFactor)
            Return Rows("1 ORDER BY Code")
        End Function

        Shared Function GetAllRiskFactorScale(Optional RiskFactorId As Integer = 0) As List(Of BLRiskFactor)
            ' RiskFactorId 0 makes "? IN (0, RiskFactorId)" true for every row, giving the scales
            ' of all factors; any other value gives only that factor's scales. Factors with no
            ' scale rows drop out of the inner join.
            Return DataHelper.Query(Of BLRiskFactor)("SELECT * FROM RiskFactor JOIN RiskScale USING (RiskFactorId) WHERE ? IN (0, RiskFactorId) ORDER BY Code, ScaleId", RiskFactorId)
        End Function

        Shared Function InsertRiskFactor(pEntity As BLRiskFactor, Riskscale As List(Of BLRiskFactor)) As Long
            Return Save(pEntity, Riskscale)
        End Function

        Shared Function UpdateRiskFactor(pEnitty As BLRiskFactor, pEditRiskFactorCode As Integer, Riskscale As List(Of BLRiskFactor)) As Long
            ' The factor is found by its code before the edit; where that lookup yields 0, nothing
            ' is saved and 0 is returned.
            pEnitty.RiskFactorId = CInt(DataHelper.Scalar("SELECT RiskFactorId FROM RiskFactor WHERE Code = ?", pEditRiskFactorCode))
            Return If(pEnitty.RiskFactorId = 0, 0, Save(pEnitty, Riskscale))
        End Function

        Private Shared Function Save(item As BLRiskFactor, Riskscale As List(Of BLRiskFactor)) As Long
            ' The duplicate count covers other factors with the same code or the same description;
            ' when SaveRecord gives 0, the scale rows are left untouched.
            Dim id = SaveRecord(item, CountOthers(item.RiskFactorId, "Code = ? OR Description = ?", item.Code, item.Description), Nothing)
            If id = 0 Then Return 0
            ' Scales are replaced wholesale: the old rows go first so the inserts don't add to
            ' them. A Nothing list leaves the factor with no scales, and each item's own
            ' RiskFactorId is ignored in favour of id.
            DataHelper.Execute("DELETE FROM RiskScale WHERE RiskFactorId = ?", id)
            For Each scale In If(Riskscale, New List(Of BLRiskFactor))
                DataHelper.Execute("INSERT INTO RiskScale (RiskFactorId, ScaleId, ScaleValue) VALUES (?, ?, ?)", id, scale.ScaleId, scale.ScaleValue)
            Next
            Return id
        End Function

        Shared Function CheckDuplicationRisk(pCode As Integer, pDescription As String) As Long
            ' Passes 0 as the id where Save passes the factor's own id.
            Return CountOthers(0, "Code = ? OR Description = ?", pCode, pDescription)
        End Function

        Shared Function DeleteRisk(pCode As Integer) As Long
            ' Scale rows go first, because the subquery finds them through the factor's code,
            ' which matches nothing once the factor row is deleted.
            DataHelper.Execute("DELETE FROM RiskScale WHERE RiskFactorId IN (SELECT RiskFactorId FROM RiskFactor WHERE Code = ?)", pCode)
            Return DataHelper.Execute("DELETE FROM RiskFactor WHERE Code = ?", pCode)
        End Function

        Shared Function GetRiskFactor(pCode As Integer) As List(Of BLRiskFactor)
            Return Rows("Code = ?", pCode)
        End Function

        Shared Function GetPagingRiskFactor(pageIndex As Integer, pageSize As Integer, ByRef recordCount As Integer, filterCondition As String) As List(Of BLRiskFactor)
            Return PageOf(pageIndex, pageSize, recordCount, Nothing, filterCondition)
        End Function
    End Class
End Namespace
