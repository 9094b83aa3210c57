Namespace PI.Business
    Partial Public Class BLLookup
        ''' The client's commission plans of the year and quarter (empty: every quarter) in the language.
        Function GetAllLookupCommissionPlans(clientId As Integer, languageId As Integer, verticalId As Integer, year As Integer, quarter As String) As List(Of PI.Entity.Lookup)
            Return DataHelper.Query(Of PI.Entity.Lookup)("SELECT CommissionPlanId AS Id, Description AS Name FROM CommissionPlan WHERE ClientId = ? AND LanguageId = ? AND VerticalId = ? AND Year = ? AND ifnull(?, '') IN ('', Quarter) ORDER BY Description",
                clientId, languageId, verticalId, year, quarter)
        End Function
    End Class
End Namespace
